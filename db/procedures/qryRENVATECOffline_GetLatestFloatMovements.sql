DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetLatestFloatMovements(IN entityId BIGINT)
BEGIN
  -- the store's movements of its latest float summary, then that summary
  DECLARE latest BIGINT;
  SET latest = (SELECT MAX(s.FloatMovementSummaryID) FROM FloatMovementSummary s WHERE s.EntityID = entityId);
  SELECT m.* FROM FloatMovement m WHERE m.EntityID = entityId AND m.FloatMovementSummaryID = latest AND NOT m.Deleted ORDER BY m.StoreTimestamp, m.FloatMovementID;
  SELECT s.* FROM FloatMovementSummary s WHERE s.FloatMovementSummaryID = latest;
END//
DELIMITER ;
