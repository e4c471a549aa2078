DELIMITER $$
CREATE PROCEDURE qryMMSTransactionCashDeposit_InsertShift(IN entityId BIGINT, IN entityTypeId BIGINT, IN ownerEntityId BIGINT, IN fiscalYear VARCHAR(10), IN periodStartDate DATETIME, IN periodEndDate DATETIME,
  IN periodNo INT, IN businessDay DATETIME, IN clerkId BIGINT, IN clerkName VARCHAR(100), IN `type` INT, IN registerId INT, IN startDate DATETIME, IN endDate DATETIME, IN clerkIdName VARCHAR(100),
  IN mxShiftId BIGINT, IN shiftNumber BIGINT)
BEGIN
  INSERT INTO TransactionCashDeposit (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, PeriodStartDate, PeriodEndDate, PeriodNo, BusinessDay, ClerkID, ClerkName, `Type`, RegisterNumber,
    StartDate, EndDate, ClerkIdName, MxShiftID, ShiftNumber)
  VALUES (entityId, entityTypeId, ownerEntityId, fiscalYear, periodStartDate, periodEndDate, periodNo, businessDay, clerkId, clerkName, `type`, registerId,
    startDate, endDate, clerkIdName, mxShiftId, shiftNumber);
  SELECT LAST_INSERT_ID();
END$$
DELIMITER ;
