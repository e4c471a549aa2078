CREATE PROCEDURE qryMMSMXDayShiftMarker_GetLastDayMarkerDate(IN entityID BIGINT, OUT lastDayMarkerDate DATETIME)
SELECT MAX(m.MarkerDateTime) INTO lastDayMarkerDate FROM MXDayShiftMarker m WHERE m.EntityID = entityID AND m.MarkerType NOT IN (1, 2);
