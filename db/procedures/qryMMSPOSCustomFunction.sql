DELIMITER //
CREATE PROCEDURE qryMMSPOSCustomFunction(IN storedProcedureName VARCHAR(128), IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT,
  IN transactionDate DATETIME, IN registerID INT, IN pollPOSID BIGINT, IN pollAmount DOUBLE, IN pollCount DOUBLE, IN pollItemID BIGINT, IN pollItem VARCHAR(255), IN controlInfoID BIGINT,
  IN clerkID BIGINT, IN clerkName VARCHAR(100), IN reportType VARCHAR(50), IN subTypeDescription VARCHAR(255), IN customerID VARCHAR(50), IN shiftNumber BIGINT, IN businessDay DATETIME)
BEGIN
  -- Runs the POS custom function's procedure named (a plain name only), handing it every other value in this order
  IF storedProcedureName NOT REGEXP '^[A-Za-z0-9_]+$' THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'qryMMSPOSCustomFunction: not a procedure name';
  END IF;
  SET @posCustomFunctionCall = CONCAT('CALL ', storedProcedureName, '(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)');
  PREPARE posCustomFunction FROM @posCustomFunctionCall;
  EXECUTE posCustomFunction USING entityID, fiscalYear, startDate, endDate, periodNo, transactionDate, registerID, pollPOSID, pollAmount, pollCount, pollItemID, pollItem, controlInfoID,
    clerkID, clerkName, reportType, subTypeDescription, customerID, shiftNumber, businessDay;
  DEALLOCATE PREPARE posCustomFunction;
END//
DELIMITER ;
