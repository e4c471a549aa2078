CREATE PROCEDURE qryRENVATECPeriod_GetPeriodByFrequency(IN calendarDate DATETIME, IN periodType VARCHAR(20))
SELECT p.sFiscalyear AS sFiscalYear, MIN(p.PeriodNo) AS PeriodNo, MIN(p.MonthPeriodNo) AS MonthNo, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM PeriodDetail p JOIN PeriodDetail d ON d.sFiscalyear = p.sFiscalyear AND DATE(calendarDate) BETWEEN DATE(d.iPeriodBegin_dt) AND DATE(d.iPeriodEnd_dt)
WHERE CASE LEFT(periodType, 1) WHEN 'W' THEN p.PeriodNo = d.PeriodNo WHEN 'M' THEN p.MonthPeriodNo = d.MonthPeriodNo WHEN 'Q' THEN p.QuarterNo = d.QuarterNo WHEN 'Y' THEN TRUE ELSE FALSE END
GROUP BY p.sFiscalyear;
