CREATE PROCEDURE qryMMSMXDay_GetShiftDay(IN mxShiftID BIGINT)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType, d.Status FROM MXDay d JOIN MXShift s ON s.EntityID = d.EntityID AND s.ShiftOpen >= d.DayOpen AND s.ShiftOpen < d.DayClose
WHERE s.MXShiftID = mxShiftID ORDER BY d.DayOpen LIMIT 1;
