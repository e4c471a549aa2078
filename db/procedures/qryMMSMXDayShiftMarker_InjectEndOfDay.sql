CREATE PROCEDURE qryMMSMXDayShiftMarker_InjectEndOfDay(IN entityID BIGINT, IN markerDate DATETIME)
INSERT INTO MXDayShiftMarker (MarkerType, EntityID, Description, MarkerDateTime, PosCalendarDay, Source, RegisterID, DayType)
VALUES (0, entityID, 'End of day', markerDate, DATE(markerDate), 'EndOfDay', 0, 0);
