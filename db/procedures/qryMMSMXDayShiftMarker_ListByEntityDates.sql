CREATE PROCEDURE qryMMSMXDayShiftMarker_ListByEntityDates(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
SELECT m.MXDayShiftMarkerID, m.MarkerType, m.EntityID, m.Description, m.MarkerDateTime, m.PosCalendarDay, m.Source, m.RegisterID, m.DayType FROM MXDayShiftMarker m WHERE m.EntityID = entityID AND m.MarkerDateTime BETWEEN startTime AND endTime ORDER BY m.MarkerDateTime;
