CREATE PROCEDURE qryRENVATECPeriodDetail_GetByEntityCalendarDate(IN entityID BIGINT, IN day DATETIME)
-- The period of the entity's own fiscal calendar when it has one, else of the global calendar.
SELECT x.sFiscalYear, x.PeriodNo, x.PeriodName, x.iPeriodBegin_dt, x.iPeriodEnd_dt, x.MonthNo, x.MonthName, x.iQuarter, x.SequenceCode FROM (
  SELECT 0 AS Preference, c.sFiscalYear, c.PeriodNo, c.PeriodName, c.iPeriodBegin_dt, c.iPeriodEnd_dt, c.MonthPeriodNo AS MonthNo, c.MonthPeriodName AS MonthName, c.QuarterNo AS iQuarter, c.SequenceCode
  FROM CalendarFiscalPeriod c JOIN Entity e ON e.CalendarID = c.CalendarID
  WHERE e.EntityID = entityID AND DATE(day) BETWEEN DATE(c.iPeriodBegin_dt) AND DATE(c.iPeriodEnd_dt)
  UNION ALL
  SELECT 1, p.sFiscalyear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo, p.MonthPeriodName, p.QuarterNo, p.SequenceCode
  FROM PeriodDetail p WHERE DATE(day) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt)
    AND NOT EXISTS (SELECT 1 FROM Entity e WHERE e.EntityID = entityID AND e.CalendarID IS NOT NULL)) x
ORDER BY x.Preference, x.iPeriodBegin_dt LIMIT 1;
