CREATE PROCEDURE qryMMSMXDayShiftMarker_Delete(IN mxDayShiftMarkerID BIGINT)
DELETE m FROM MXDayShiftMarker m WHERE m.MXDayShiftMarkerID = mxDayShiftMarkerID;
