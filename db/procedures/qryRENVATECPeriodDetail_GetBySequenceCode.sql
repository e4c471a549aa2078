CREATE PROCEDURE qryRENVATECPeriodDetail_GetBySequenceCode(IN sequenceCode BIGINT)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE p.SequenceCode = sequenceCode;
