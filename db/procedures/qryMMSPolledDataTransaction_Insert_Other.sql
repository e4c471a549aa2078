DROP PROCEDURE IF EXISTS qryMMSPolledDataTransaction_Insert_Other;
DELIMITER //
CREATE PROCEDURE qryMMSPolledDataTransaction_Insert_Other(IN pollID BIGINT, IN pollEntityID BIGINT, IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(200), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN registerNumber INT, IN registerID INT, IN polledDate DATETIME, IN reportType VARCHAR(200), IN reportTypeID BIGINT, IN reportItem VARCHAR(200), IN pollOperation VARCHAR(200), IN pollCount INT, IN pollAmount DECIMAL(19,4), IN pollItem VARCHAR(200), IN pollItemID BIGINT, IN pollGroup VARCHAR(200), IN pollGroupID BIGINT, IN customerCount BIGINT, IN pOSTransactionID BIGINT, IN clerkID BIGINT, IN clerkName VARCHAR(200), IN gSTRate DOUBLE, IN monthName VARCHAR(200), IN controlInfoID BIGINT, IN systemTransactionID BIGINT, IN pollCount2 DOUBLE, IN pOSType VARCHAR(200))
BEGIN
  INSERT INTO PolledDataTransaction (PollID, PollEntityID, EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, RegisterNumber, RegisterID, PolledDate, ReportType, ReportTypeID, ReportItem, PollOperation, PollCount, PollAmount, PollItem, PollItemID, PollGroup, PollGroupID, CustomerCount, POSTransactionID, ClerkID, ClerkName, GSTRate, MonthName, ControlInfoID, SystemTransactionID, PollCount2, POSType)
  VALUES (pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, registerID, polledDate, reportType, reportTypeID, reportItem, pollOperation, pollCount, pollAmount, pollItem, pollItemID, pollGroup, pollGroupID, customerCount, pOSTransactionID, clerkID, clerkName, gSTRate, monthName, controlInfoID, systemTransactionID, pollCount2, pOSType);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
