DROP PROCEDURE IF EXISTS qryMMSPolledLog_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSPolledLog_Insert(IN entityID BIGINT, IN fiscalYear VARCHAR(200), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN pOSType VARCHAR(200), IN pOSID BIGINT, IN polledFunction VARCHAR(200), IN polledFileName VARCHAR(200), IN polledFileNo INT, IN totalPolledFileNo INT, IN logMessage TEXT, IN moduleName VARCHAR(200), IN functionName VARCHAR(200), IN pOSTransactionDate DATETIME)
BEGIN
  INSERT INTO PolledLog (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, POSType, POSID, PolledFunction, PolledFileName, PolledFileNo, TotalPolledFileNo, LogMessage, ModuleName, FunctionName, POSTransactionDate)
  VALUES (entityID, fiscalYear, startDate, endDate, periodNo, pOSType, pOSID, polledFunction, polledFileName, polledFileNo, totalPolledFileNo, logMessage, moduleName, functionName, pOSTransactionDate);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
