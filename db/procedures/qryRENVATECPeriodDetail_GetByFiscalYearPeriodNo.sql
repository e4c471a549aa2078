CREATE PROCEDURE qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo(IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo;
