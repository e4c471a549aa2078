CREATE PROCEDURE qryMMSMXDayShiftMarker_Update(IN mxDayShiftMarkerID BIGINT, IN markerDateTime DATETIME, IN posCalendarDay DATETIME, IN description VARCHAR(500))
UPDATE MXDayShiftMarker m SET m.MarkerDateTime = markerDateTime, m.PosCalendarDay = posCalendarDay, m.Description = description WHERE m.MXDayShiftMarkerID = mxDayShiftMarkerID;
