DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetRegisterFloatMovements(IN entityId BIGINT, IN movementType BIGINT, IN referenceID INT)
BEGIN
  -- the store's register-float movements of the reference (of the type, when one is given), then their summaries
  SELECT m.* FROM RegisterFloatMovement m
  WHERE m.EntityID = entityId AND m.ReferenceID = referenceID AND (movementType IS NULL OR m.RegisterFloatMovementTypeID = movementType) ORDER BY m.FloatNumber, m.StoreTimeStamp;
  SELECT s.* FROM RegisterFloatMovementSummary s
  WHERE s.RegisterFloatMovementSummaryID IN (SELECT m.RegisterFloatMovementSummaryID FROM RegisterFloatMovement m
    WHERE m.EntityID = entityId AND m.ReferenceID = referenceID AND (movementType IS NULL OR m.RegisterFloatMovementTypeID = movementType))
  ORDER BY s.FloatNumber;
END//
DELIMITER ;
