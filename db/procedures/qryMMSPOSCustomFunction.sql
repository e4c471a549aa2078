-- runs the named procedure of this database; each of its parameters takes the value of the parameter of the same name here (NULL for any other)
DELIMITER //
CREATE PROCEDURE qryMMSPOSCustomFunction(IN storedProcedureName VARCHAR(128), IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT,
  IN transactionDate DATETIME, IN registerID INT, IN pollPOSID BIGINT, IN pollAmount DOUBLE, IN pollCount DOUBLE, IN pollItemID BIGINT, IN pollItem VARCHAR(255), IN controlInfoID BIGINT,
  IN clerkID BIGINT, IN clerkName VARCHAR(255), IN reportType VARCHAR(100), IN subTypeDescription VARCHAR(255), IN customerID VARCHAR(100), IN shiftNumber BIGINT, IN businessDay DATETIME)
BEGIN
  IF NOT EXISTS (SELECT 1 FROM information_schema.ROUTINES r WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_TYPE = 'PROCEDURE' AND r.ROUTINE_NAME = storedProcedureName) THEN
    SIGNAL SQLSTATE '42000' SET MESSAGE_TEXT = 'POS custom function: no such procedure';
  END IF;
  SELECT CONCAT('CALL `', storedProcedureName, '`(', IFNULL(GROUP_CONCAT(CASE LOWER(p.PARAMETER_NAME)
      WHEN 'entityid' THEN QUOTE(entityID) WHEN 'fiscalyear' THEN QUOTE(fiscalYear) WHEN 'startdate' THEN QUOTE(startDate) WHEN 'enddate' THEN QUOTE(endDate)
      WHEN 'periodno' THEN QUOTE(periodNo) WHEN 'transactiondate' THEN QUOTE(transactionDate) WHEN 'registerid' THEN QUOTE(registerID) WHEN 'pollposid' THEN QUOTE(pollPOSID)
      WHEN 'pollamount' THEN QUOTE(pollAmount) WHEN 'pollcount' THEN QUOTE(pollCount) WHEN 'pollitemid' THEN QUOTE(pollItemID) WHEN 'pollitem' THEN QUOTE(pollItem)
      WHEN 'controlinfoid' THEN QUOTE(controlInfoID) WHEN 'clerkid' THEN QUOTE(clerkID) WHEN 'clerkname' THEN QUOTE(clerkName) WHEN 'reporttype' THEN QUOTE(reportType)
      WHEN 'subtypedescription' THEN QUOTE(subTypeDescription) WHEN 'customerid' THEN QUOTE(customerID) WHEN 'shiftnumber' THEN QUOTE(shiftNumber)
      WHEN 'businessday' THEN QUOTE(businessDay) ELSE 'NULL' END ORDER BY p.ORDINAL_POSITION), ''), ')')
  INTO @posCustomFunctionCall
  FROM information_schema.PARAMETERS p WHERE p.SPECIFIC_SCHEMA = DATABASE() AND p.SPECIFIC_NAME = storedProcedureName AND p.ROUTINE_TYPE = 'PROCEDURE';
  PREPARE posCustomFunction FROM @posCustomFunctionCall;
  EXECUTE posCustomFunction;
  DEALLOCATE PREPARE posCustomFunction;
END//
DELIMITER ;
