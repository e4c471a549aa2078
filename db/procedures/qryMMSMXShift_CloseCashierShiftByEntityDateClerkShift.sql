DELIMITER //
CREATE PROCEDURE qryMMSMXShift_CloseCashierShiftByEntityDateClerkShift(IN entityID BIGINT, IN calendarday DATETIME, IN clerkId INT, IN shiftNumber BIGINT, IN shiftClose DATETIME, OUT mxShiftId BIGINT)
BEGIN
  SET mxShiftId = (SELECT s.MXShiftID FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = 0 AND DATE(s.BusinessDay) = DATE(calendarday) AND s.ClerkID = clerkId
    AND s.ShiftNumber = shiftNumber AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31') ORDER BY s.ShiftOpen LIMIT 1);
  UPDATE MXShift s SET s.ShiftClose = shiftClose WHERE s.MXShiftID = mxShiftId;
END//
DELIMITER ;
