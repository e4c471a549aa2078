CREATE PROCEDURE qryMMSMXDayShiftMarker_Delete(IN mxDayShiftMarkerID BIGINT)
DELETE FROM MXDayShiftMarker WHERE MXDayShiftMarkerID = mxDayShiftMarkerID;
