CREATE PROCEDURE fn_GetCalendarDayListForTradingDayRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT DISTINCT d.CalendarDay FROM MXDay d WHERE d.EntityID = entityID AND d.DayClose > startDate AND d.DayOpen < endDate ORDER BY d.CalendarDay;
