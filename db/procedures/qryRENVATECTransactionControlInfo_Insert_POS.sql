DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionControlInfo_Insert_POS(IN controlInfoID BIGINT, IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(10),
  IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN transactionDate DATETIME, IN registerNumber INT, IN clerkName VARCHAR(50), IN controlInfoAmount DECIMAL(19,4),
  IN controlInfoCount DOUBLE, IN polledDataID BIGINT, IN posTransactionID BIGINT, IN otherInfo1 VARCHAR(200), IN currentDayNumber BIGINT, IN currentShiftNumber BIGINT,
  IN otherInfo2 VARCHAR(200), IN otherInfo3 VARCHAR(200), IN systemTransactionID BIGINT, IN businessDay DATETIME, IN clerkID BIGINT)
BEGIN
  INSERT INTO TransactionControlInfo (ControlInfoID, EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, TransactionDate, RegisterNumber, ClerkName,
    ControlInfoAmount, ControlInfoCount, PolledDataID, POSTransactionID, OtherInfo1, CurrentDayNumber, CurrentShiftNumber, OtherInfo2, OtherInfo3, SystemTransactionID, BusinessDay, ClerkID)
  VALUES (controlInfoID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, transactionDate, registerNumber, clerkName,
    controlInfoAmount, controlInfoCount, polledDataID, posTransactionID, otherInfo1, currentDayNumber, currentShiftNumber, otherInfo2, otherInfo3, systemTransactionID, businessDay, clerkID);
  SELECT LAST_INSERT_ID() AS TransactionControlInfoID;
END//
DELIMITER ;
