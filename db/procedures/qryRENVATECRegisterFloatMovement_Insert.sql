CREATE PROCEDURE qryRENVATECRegisterFloatMovement_Insert(IN entityID BIGINT, IN registerFloatMovementTypeID BIGINT, IN storeTimeStamp DATETIME, IN calendarDay DATETIME, IN floatNumber INT,
  IN amount DECIMAL(19,4), IN expectedAmount DECIMAL(19,4), IN variance DECIMAL(19,4), IN runningTotal DECIMAL(19,4), IN runningTotalAllRegisterFloats DECIMAL(19,4), IN managerID BIGINT,
  IN teamMemberID BIGINT, IN referenceID BIGINT, IN isCurrentValue BOOLEAN, IN registerFloatMovementSummaryID BIGINT, IN syncId CHAR(36), IN registerFloatMovementID BIGINT)
-- a registerFloatMovementID above 0 (the mobile client's) is the ID the movement is given
INSERT INTO RegisterFloatMovement (RegisterFloatMovementID, EntityID, RegisterFloatMovementTypeID, StoreTimeStamp, CalendarDay, FloatNumber, Amount, ExpectedAmount, Variance, RunningTotal,
  RunningTotalAllRegisterFloats, ManagerID, TeamMemberID, ReferenceID, IsCurrentValue, RegisterFloatMovementSummaryID, SyncId)
VALUES (NULLIF(registerFloatMovementID, 0), entityID, registerFloatMovementTypeID, storeTimeStamp, calendarDay, floatNumber, amount, expectedAmount, variance, runningTotal,
  runningTotalAllRegisterFloats, managerID, teamMemberID, referenceID, isCurrentValue, registerFloatMovementSummaryID, syncId);
