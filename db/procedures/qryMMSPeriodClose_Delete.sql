CREATE PROCEDURE qryMMSPeriodClose_Delete(IN entityID BIGINT, IN moduleId INT, IN calendarDay DATETIME)
DELETE c FROM PeriodClose c WHERE c.EntityID = entityID AND c.ModuleId = moduleId AND c.CalendarDay = DATE(calendarDay);
