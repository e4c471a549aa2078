DELIMITER //
CREATE PROCEDURE qryMMSMXShift_InsertCashierCloseOverMultipleDays(IN entityID BIGINT, IN registerID INT, IN clerkID INT, IN clerkName VARCHAR(100), IN shiftClose DATETIME, IN ShiftType INT, IN title VARCHAR(100), IN description VARCHAR(500), IN source VARCHAR(50), IN daySpan INT, IN businessDay DATETIME, OUT mxShiftId BIGINT)
BEGIN
  -- A closed shift from the clerk's (register's) previous close, within the last daySpan day(s), or from the business day's start, to this close.
  INSERT INTO MXShift (EntityID, ShiftType, ShiftNumber, ShiftOpen, ShiftClose, Title, Description, Source, RegisterID, ClerkID, ClerkName, BusinessDay)
  SELECT entityID, ShiftType, NULL, COALESCE((SELECT MAX(s.ShiftClose) FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = ShiftType
      AND s.ClerkID = clerkID AND s.ClerkName = clerkName AND s.ShiftClose < shiftClose AND s.ShiftClose >= DATE(businessDay) - INTERVAL (daySpan - 1) DAY), DATE(businessDay)),
    shiftClose, title, description, source, registerID, clerkID, clerkName, businessDay;
  SET mxShiftId = LAST_INSERT_ID();
END//
DELIMITER ;
