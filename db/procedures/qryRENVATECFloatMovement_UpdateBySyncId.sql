CREATE PROCEDURE qryRENVATECFloatMovement_UpdateBySyncId(IN syncId CHAR(36), IN entityID BIGINT, IN floatMovementTypeID INT, IN storeTimestamp DATETIME, IN amount DECIMAL(19,4),
  IN expectedAmount DECIMAL(19,4), IN runningTotal DECIMAL(19,4), IN managerID BIGINT, IN teamMemberID BIGINT, IN witnessName VARCHAR(100), IN variance DECIMAL(19,4), IN referenceID BIGINT,
  IN floatMovementSummaryID BIGINT, IN floatMovementDate DATETIME, IN floatMovementID BIGINT)
UPDATE FloatMovement m SET m.EntityID = entityID, m.FloatMovementTypeID = floatMovementTypeID, m.StoreTimestamp = storeTimestamp, m.Amount = amount, m.ExpectedAmount = expectedAmount,
  m.RunningTotal = runningTotal, m.ManagerID = managerID, m.TeamMemberID = teamMemberID, m.WitnessName = witnessName, m.Variance = variance, m.ReferenceID = referenceID,
  m.FloatMovementSummaryID = floatMovementSummaryID, m.FloatMovementDate = floatMovementDate
WHERE m.SyncId = syncId AND (IFNULL(floatMovementID, 0) = 0 OR m.FloatMovementID = floatMovementID);
