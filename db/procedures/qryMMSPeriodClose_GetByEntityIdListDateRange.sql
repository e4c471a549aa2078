CREATE PROCEDURE qryMMSPeriodClose_GetByEntityIdListDateRange(IN commaDelimitedEntityIds TEXT, IN moduleId INT, IN startDate DATETIME, IN endDate DATETIME)
SELECT c.EntityID, c.ModuleId, c.CalendarDay, c.Status, c.LockedBy, c.LockedTime, c.Comments FROM PeriodClose c
WHERE FIND_IN_SET(c.EntityID, REPLACE(commaDelimitedEntityIds, ' ', '')) > 0 AND c.ModuleId = moduleId AND c.CalendarDay BETWEEN DATE(startDate) AND DATE(endDate) ORDER BY c.EntityID, c.CalendarDay;
