CREATE PROCEDURE qryRENVATECPeriodDetail_ListByFiscalYear(IN fiscalYear VARCHAR(10))
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear ORDER BY p.PeriodNo;
