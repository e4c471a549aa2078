CREATE PROCEDURE qryMMSMXShift_UpdateShiftClose(IN mXShiftID BIGINT, IN shiftClose DATETIME)
UPDATE MXShift s SET s.ShiftClose = shiftClose WHERE s.MXShiftID = mXShiftID;
