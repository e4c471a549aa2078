DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetLatestRegisterFloatMovements(IN entityId BIGINT)
BEGIN
  -- the store's current register-float movements, then each float's latest summary
  SELECT m.* FROM RegisterFloatMovement m WHERE m.EntityID = entityId AND m.IsCurrentValue ORDER BY m.FloatNumber, m.StoreTimeStamp;
  SELECT s.* FROM RegisterFloatMovementSummary s
  WHERE s.EntityID = entityId AND s.RegisterFloatMovementSummaryID = (SELECT MAX(x.RegisterFloatMovementSummaryID) FROM RegisterFloatMovementSummary x WHERE x.EntityID = s.EntityID AND x.FloatNumber <=> s.FloatNumber)
  ORDER BY s.FloatNumber;
END//
DELIMITER ;
