DELIMITER //
CREATE PROCEDURE qryMMSMXShift_Close(IN entityId BIGINT, IN clerkId INT, IN clerkName VARCHAR(100), IN registerId INT, IN shiftClose DATETIME, OUT mxShiftId BIGINT)
BEGIN
  -- The clerk's latest cashier shift still open on the register, opened before the close.
  SET mxShiftId = (SELECT s.MXShiftID FROM MXShift s WHERE s.EntityID = entityId AND s.ShiftType = 0 AND s.ClerkID = clerkId AND s.ClerkName = clerkName
    AND s.RegisterID = registerId AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31') AND s.ShiftOpen <= shiftClose ORDER BY s.ShiftOpen DESC LIMIT 1);
  UPDATE MXShift s SET s.ShiftClose = shiftClose WHERE s.MXShiftID = mxShiftId;
END//
DELIMITER ;
