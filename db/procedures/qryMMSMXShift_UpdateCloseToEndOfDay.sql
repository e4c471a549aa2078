CREATE PROCEDURE qryMMSMXShift_UpdateCloseToEndOfDay(IN entityID BIGINT, IN mxDayID BIGINT)
UPDATE MXShift s JOIN MXDay d ON d.MXDayID = mxDayID AND d.EntityID = s.EntityID SET s.ShiftClose = d.DayClose
WHERE s.EntityID = entityID AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31') AND s.ShiftOpen >= d.DayOpen AND s.ShiftOpen < d.DayClose;
