CREATE PROCEDURE qryMMSMXDay_UpdateDayType_ByMxDayId(IN mXDayIDs TEXT, IN markerType TINYINT UNSIGNED)
UPDATE MXDay d SET d.DayType = markerType WHERE FIND_IN_SET(d.MXDayID, REPLACE(mXDayIDs, ' ', '')) > 0;
