CREATE PROCEDURE qryMMSPeriodClose_GetByDateRange(IN entityID BIGINT, IN lockModuleType INT, IN startDate DATETIME, IN endDate DATETIME)
SELECT c.EntityID, c.ModuleId, c.CalendarDay, c.Status, c.LockedBy, c.LockedTime, c.Comments FROM PeriodClose c
WHERE c.EntityID = entityID AND c.ModuleId = lockModuleType AND c.CalendarDay BETWEEN DATE(startDate) AND DATE(endDate) ORDER BY c.CalendarDay;
