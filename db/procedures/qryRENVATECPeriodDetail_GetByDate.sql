CREATE PROCEDURE qryRENVATECPeriodDetail_GetByDate(IN day DATETIME)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE day >= p.iPeriodBegin_dt AND day < p.iPeriodEnd_dt + INTERVAL 1 DAY;
