CREATE PROCEDURE qryRENVATECPeriodDetail_GetPreviousPeriodByDate(IN givenDate DATETIME)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE DATE(p.iPeriodEnd_dt) < DATE(givenDate) ORDER BY p.iPeriodEnd_dt DESC LIMIT 1;
