CREATE PROCEDURE qryRENVATECPeriodDetail_ListByDateRange(IN startDate DATETIME, IN endDate DATETIME)
SELECT p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM PeriodDetail p WHERE DATE(p.iPeriodBegin_dt) <= DATE(endDate) AND DATE(p.iPeriodEnd_dt) >= DATE(startDate) ORDER BY p.iPeriodBegin_dt;
