CREATE PROCEDURE qryMMSMXDay_GetPeriodByTradingDayFrequency(IN mXDayID BIGINT, IN periodType VARCHAR(20))
-- The week, month, quarter or year (by the first letter of periodType) of the fiscal calendar holding the trading day's calendar day.
SELECT p.sFiscalyear AS sFiscalYear, MIN(p.PeriodNo) AS PeriodNo, MIN(p.MonthPeriodNo) AS MonthNo, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM MXDay x JOIN PeriodDetail d ON x.CalendarDay BETWEEN DATE(d.iPeriodBegin_dt) AND DATE(d.iPeriodEnd_dt) JOIN PeriodDetail p ON p.sFiscalyear = d.sFiscalyear
WHERE x.MXDayID = mXDayID
  AND CASE LEFT(periodType, 1) WHEN 'W' THEN p.PeriodNo = d.PeriodNo WHEN 'M' THEN p.MonthPeriodNo = d.MonthPeriodNo WHEN 'Q' THEN p.QuarterNo = d.QuarterNo WHEN 'Y' THEN TRUE ELSE FALSE END
GROUP BY p.sFiscalyear;
