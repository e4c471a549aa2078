CREATE PROCEDURE qryRENVATECRegisterFloatMovement_Add(IN entityID INT, IN registerFloatMovementTypeID SMALLINT, IN storeTimeStamp DATETIME, IN calendarDay DATETIME, IN floatNumber INT,
  IN adjustmentAmount DECIMAL(19,4), IN expectedAmount DECIMAL(19,4), IN runningTotal DECIMAL(19,4), IN variance DECIMAL(19,4), IN managerID BIGINT, IN teamMemberID BIGINT,
  IN referenceID BIGINT, IN registerFloatMovementId INT)
-- a registerFloatMovementId above 0 is the ID the movement is given
INSERT INTO RegisterFloatMovement (RegisterFloatMovementID, EntityID, RegisterFloatMovementTypeID, StoreTimeStamp, CalendarDay, FloatNumber, Amount, ExpectedAmount, RunningTotal, Variance,
  ManagerID, TeamMemberID, ReferenceID)
VALUES (NULLIF(registerFloatMovementId, 0), entityID, registerFloatMovementTypeID, storeTimeStamp, calendarDay, floatNumber, adjustmentAmount, expectedAmount, runningTotal, variance,
  managerID, teamMemberID, referenceID);
