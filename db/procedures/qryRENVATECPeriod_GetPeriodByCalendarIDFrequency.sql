CREATE PROCEDURE qryRENVATECPeriod_GetPeriodByCalendarIDFrequency(IN calendarID INT, IN calendarDate DATETIME, IN periodType VARCHAR(20))
SELECT p.sFiscalYear, MIN(p.PeriodNo) AS PeriodNo, MIN(p.MonthPeriodNo) AS MonthNo, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM CalendarFiscalPeriod p JOIN CalendarFiscalPeriod d ON d.CalendarID = p.CalendarID AND d.sFiscalYear = p.sFiscalYear AND DATE(calendarDate) BETWEEN DATE(d.iPeriodBegin_dt) AND DATE(d.iPeriodEnd_dt)
WHERE p.CalendarID = calendarID
  AND CASE LEFT(periodType, 1) WHEN 'W' THEN p.PeriodNo = d.PeriodNo WHEN 'M' THEN p.MonthPeriodNo = d.MonthPeriodNo WHEN 'Q' THEN p.QuarterNo = d.QuarterNo WHEN 'Y' THEN TRUE ELSE FALSE END
GROUP BY p.sFiscalYear;
