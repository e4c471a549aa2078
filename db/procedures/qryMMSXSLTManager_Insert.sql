DELIMITER //
CREATE PROCEDURE qryMMSXSLTManager_Insert(IN name VARCHAR(100), IN description VARCHAR(255), IN storedProcedure VARCHAR(128), IN userAccess BOOLEAN, IN instructions TEXT, IN fileName VARCHAR(255), IN frequency VARCHAR(50), IN active BOOLEAN, IN businessCalendar BOOLEAN, IN checkExportStatus BOOLEAN, IN serviceMethod VARCHAR(255), IN periodEndDateInFilename BOOLEAN)
BEGIN
  INSERT INTO XSLTManager (Name, Description, StoredProcedure, UserAccess, Instructions, FileName, Frequency, Active, BusinessCalendar, CheckExportStatus, ServiceMethod, PeriodEndDateInFilename)
  VALUES (name, description, storedProcedure, userAccess, instructions, fileName, frequency, active, businessCalendar, checkExportStatus, serviceMethod, periodEndDateInFilename);
  SELECT LAST_INSERT_ID() AS XSLTManagerID;
END//
DELIMITER ;
