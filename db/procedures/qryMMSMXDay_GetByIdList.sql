CREATE PROCEDURE qryMMSMXDay_GetByIdList(IN mxDayIDs TEXT)
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType, d.Status FROM MXDay d WHERE FIND_IN_SET(d.MXDayID, REPLACE(mxDayIDs, ' ', '')) > 0 ORDER BY d.EntityID, d.DayOpen;
