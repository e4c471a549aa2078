DELIMITER //
CREATE PROCEDURE qryMMSMXDayShift_Insert(IN MXDayID BIGINT, IN ShiftType INT, IN ShiftNumber INT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME, IN Title VARCHAR(100), IN Description VARCHAR(500), IN ExportComplete BOOLEAN, IN AccountsExportComplete BOOLEAN, IN Source VARCHAR(50), IN AuthorisedBy VARCHAR(100), IN RegisterID BIGINT, IN ClerkID BIGINT, IN ClerkName VARCHAR(100), OUT MXDayShiftID BIGINT)
BEGIN
  INSERT INTO MXDayShift (MXDayID, ShiftType, ShiftNumber, ShiftOpen, ShiftClose, Title, Description, ExportComplete, AccountsExportComplete, Source, AuthorisedBy, RegisterID, ClerkID, ClerkName)
  VALUES (MXDayID, ShiftType, ShiftNumber, ShiftOpen, ShiftClose, Title, Description, COALESCE(ExportComplete, FALSE), COALESCE(AccountsExportComplete, FALSE), Source, AuthorisedBy, RegisterID, ClerkID, ClerkName);
  SET MXDayShiftID = LAST_INSERT_ID();
END//
DELIMITER ;
