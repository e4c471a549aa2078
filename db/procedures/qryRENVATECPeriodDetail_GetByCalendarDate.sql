CREATE PROCEDURE qryRENVATECPeriodDetail_GetByCalendarDate(IN calendarDate DATETIME)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE DATE(calendarDate) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt) ORDER BY p.iPeriodBegin_dt LIMIT 1;
