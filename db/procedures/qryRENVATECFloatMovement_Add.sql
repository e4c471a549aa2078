CREATE PROCEDURE qryRENVATECFloatMovement_Add(IN entityID BIGINT, IN storeTime DATETIME, IN tradingDay DATETIME, IN floatMovementTypeID INT, IN adjustmentAmount DECIMAL(19,4),
  IN expectedAmount DECIMAL(19,4), IN runningTotal DECIMAL(19,4), IN managerID BIGINT, IN teamMemberID BIGINT, IN witnessName VARCHAR(100), IN variance DECIMAL(19,4), IN referenceID BIGINT,
  IN legacyFloatCountOnly BOOLEAN, IN isDataAssuranceAdjustment BOOLEAN, IN dataAdjustmentAmount DECIMAL(19,4), IN tradingDay2 DATETIME)
-- tradingDay2 is the day the movement counts for (FloatMovementDate), tradingDay the day it was made in
INSERT INTO FloatMovement (EntityID, StoreTimestamp, TradingDay, FloatMovementTypeID, Amount, ExpectedAmount, RunningTotal, ManagerID, TeamMemberID, WitnessName, Variance, ReferenceID,
  LegacyFloatCountOnly, IsDataAssuranceAdjustment, DataAdjustmentAmount, FloatMovementDate)
VALUES (entityID, storeTime, tradingDay, floatMovementTypeID, adjustmentAmount, expectedAmount, runningTotal, managerID, teamMemberID, witnessName, variance, referenceID,
  legacyFloatCountOnly, isDataAssuranceAdjustment, dataAdjustmentAmount, tradingDay2);
