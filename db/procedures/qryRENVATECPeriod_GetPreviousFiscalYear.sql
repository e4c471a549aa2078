CREATE PROCEDURE qryRENVATECPeriod_GetPreviousFiscalYear(IN fiscalYear VARCHAR(10))
SELECT p.sFiscalyear AS sFiscalYear, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM PeriodDetail p WHERE p.sFiscalyear < fiscalYear GROUP BY p.sFiscalyear ORDER BY p.sFiscalyear DESC LIMIT 1;
