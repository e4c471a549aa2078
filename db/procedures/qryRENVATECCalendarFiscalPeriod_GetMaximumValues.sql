CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetMaximumValues(IN calendar VARCHAR(100))
SELECT MAX(p.SequenceCode) AS SequenceCode, MAX(p.PeriodNo) AS PeriodNo, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt, MAX(p.sFiscalYear) AS sFiscalyear
FROM CalendarFiscalPeriod p JOIN Calendar c ON c.CalendarID = p.CalendarID
WHERE c.Calendar = calendar AND p.sFiscalYear = (SELECT MAX(q.sFiscalYear) FROM CalendarFiscalPeriod q WHERE q.CalendarID = c.CalendarID);
