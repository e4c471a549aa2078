CREATE PROCEDURE qryRENVATECPeriod_ListAll()
SELECT p.sFiscalyear AS sFiscalYear, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM PeriodDetail p GROUP BY p.sFiscalyear ORDER BY p.sFiscalyear;
