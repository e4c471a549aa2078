-- the store's latest labour alert that a user has not acknowledged yet, 0 when there is none
CREATE PROCEDURE qryMMSAlert_PreviousLabourAlertNotAcknowledged(IN entityId BIGINT)
  SELECT IFNULL(MAX(a.AlertID), 0) FROM Alert a WHERE a.EntityId = entityId AND a.Type = 'Labour'
    AND EXISTS (SELECT 1 FROM AlertUser u WHERE u.AlertID = a.AlertID AND u.AcknowledgedOn IS NULL);
