DELIMITER //
CREATE PROCEDURE qryMMSMXShift_Insert(IN EntityId BIGINT, IN ShiftType INT, IN shiftnumber INT, IN shiftOpen DATETIME, IN shiftClose DATETIME, IN title VARCHAR(100), IN description VARCHAR(500), IN exportComplete BOOLEAN, IN accountsExportComplete BOOLEAN, IN source VARCHAR(50), IN authorisedBy VARCHAR(100), IN registerId BIGINT, IN clerkId BIGINT, IN clerkName VARCHAR(100), IN businessDay DATETIME, OUT mxShiftId BIGINT)
BEGIN
  INSERT INTO MXShift (EntityID, ShiftType, ShiftNumber, ShiftOpen, ShiftClose, Title, Description, ExportComplete, AccountsExportComplete, Source, AuthorisedBy, RegisterID, ClerkID, ClerkName, BusinessDay)
  VALUES (EntityId, ShiftType, shiftnumber, shiftOpen, shiftClose, title, description, COALESCE(exportComplete, FALSE), COALESCE(accountsExportComplete, FALSE), source, authorisedBy, registerId, clerkId, clerkName, businessDay);
  SET mxShiftId = LAST_INSERT_ID();
END//
DELIMITER ;
