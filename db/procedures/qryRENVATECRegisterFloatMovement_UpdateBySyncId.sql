CREATE PROCEDURE qryRENVATECRegisterFloatMovement_UpdateBySyncId(IN syncId CHAR(36), IN entityID BIGINT, IN registerFloatMovementTypeID BIGINT, IN storeTimeStamp DATETIME, IN calendarDay DATETIME,
  IN floatNumber INT, IN amount DECIMAL(19,4), IN expectedAmount DECIMAL(19,4), IN variance DECIMAL(19,4), IN runningTotal DECIMAL(19,4), IN runningTotalAllRegisterFloats DECIMAL(19,4),
  IN managerID BIGINT, IN teamMemberID BIGINT, IN referenceID BIGINT, IN isCurrentValue BOOLEAN, IN registerFloatMovementSummaryID BIGINT, IN registerFloatMovementID BIGINT)
UPDATE RegisterFloatMovement m SET m.EntityID = entityID, m.RegisterFloatMovementTypeID = registerFloatMovementTypeID, m.StoreTimeStamp = storeTimeStamp, m.CalendarDay = calendarDay,
  m.FloatNumber = floatNumber, m.Amount = amount, m.ExpectedAmount = expectedAmount, m.Variance = variance, m.RunningTotal = runningTotal, m.RunningTotalAllRegisterFloats = runningTotalAllRegisterFloats,
  m.ManagerID = managerID, m.TeamMemberID = teamMemberID, m.ReferenceID = referenceID, m.IsCurrentValue = isCurrentValue, m.RegisterFloatMovementSummaryID = registerFloatMovementSummaryID
WHERE m.SyncId = syncId AND (IFNULL(registerFloatMovementID, 0) = 0 OR m.RegisterFloatMovementID = registerFloatMovementID);
