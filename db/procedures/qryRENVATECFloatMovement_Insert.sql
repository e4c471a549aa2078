CREATE PROCEDURE qryRENVATECFloatMovement_Insert(IN entityID BIGINT, IN floatMovementTypeID INT, IN storeTimestamp DATETIME, IN amount DECIMAL(19,4), IN expectedAmount DECIMAL(19,4),
  IN runningTotal DECIMAL(19,4), IN managerID BIGINT, IN teamMemberID BIGINT, IN witnessName VARCHAR(100), IN variance DECIMAL(19,4), IN referenceID BIGINT, IN floatMovementSummaryID BIGINT,
  IN syncId CHAR(36), IN floatMovementDate DATETIME, IN floatMovementID BIGINT)
-- a floatMovementID above 0 (the mobile client's) is the ID the movement is given
INSERT INTO FloatMovement (FloatMovementID, EntityID, FloatMovementTypeID, StoreTimestamp, TradingDay, Amount, ExpectedAmount, RunningTotal, ManagerID, TeamMemberID, WitnessName, Variance,
  ReferenceID, FloatMovementSummaryID, SyncId, FloatMovementDate)
VALUES (NULLIF(floatMovementID, 0), entityID, floatMovementTypeID, storeTimestamp, DATE(floatMovementDate), amount, expectedAmount, runningTotal, managerID, teamMemberID, witnessName, variance,
  referenceID, floatMovementSummaryID, syncId, floatMovementDate);
