-- the labour alerts of the alert's store before it that no user acknowledged are removed, with their users
DELIMITER //
CREATE PROCEDURE qryMMSAlert_RemovePreviousDisregardedLabourAlerts(IN alertId INT)
BEGIN
  CREATE TEMPORARY TABLE disregarded AS
    SELECT p.AlertID FROM Alert a JOIN Alert p ON p.EntityId = a.EntityId AND p.Type = a.Type AND p.AlertID < a.AlertID
    WHERE a.AlertID = alertId AND a.Type = 'Labour' AND NOT EXISTS (SELECT 1 FROM AlertUser u WHERE u.AlertID = p.AlertID AND u.AcknowledgedOn IS NOT NULL);
  DELETE u FROM AlertUser u JOIN disregarded d ON d.AlertID = u.AlertID;
  DELETE a FROM Alert a JOIN disregarded d ON d.AlertID = a.AlertID;
  DROP TEMPORARY TABLE disregarded;
END//
DELIMITER ;
