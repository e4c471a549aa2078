CREATE PROCEDURE qryRENVATECPeriodDetail_GetByDate(IN day DATETIME)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE DATE(day) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt) ORDER BY p.iPeriodBegin_dt LIMIT 1;
