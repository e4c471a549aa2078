DELIMITER //
CREATE PROCEDURE qryMMSMXShift_CloseEarliestOpenShift(IN entityId BIGINT, IN clerkId INT, IN clerkName VARCHAR(100), IN shiftClose DATETIME, OUT mxShiftId BIGINT, OUT numberOfOpenShifts INT)
BEGIN
  SELECT COUNT(*) INTO numberOfOpenShifts FROM MXShift s WHERE s.EntityID = entityId AND s.ShiftType = 0 AND s.ClerkID = clerkId AND s.ClerkName = clerkName AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31') AND s.ShiftOpen <= shiftClose;
  SET mxShiftId = (SELECT s.MXShiftID FROM MXShift s WHERE s.EntityID = entityId AND s.ShiftType = 0 AND s.ClerkID = clerkId AND s.ClerkName = clerkName AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31') AND s.ShiftOpen <= shiftClose ORDER BY s.ShiftOpen LIMIT 1);
  UPDATE MXShift s SET s.ShiftClose = shiftClose WHERE s.MXShiftID = mxShiftId;
END//
DELIMITER ;
