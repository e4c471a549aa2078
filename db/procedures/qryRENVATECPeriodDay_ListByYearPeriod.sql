DROP PROCEDURE IF EXISTS qryRENVATECPeriodDay_ListByYearPeriod;
CREATE PROCEDURE qryRENVATECPeriodDay_ListByYearPeriod(IN fiscalYear VARCHAR(10), IN periodNo INT)
-- every day of the fiscal period, with its weekday name
WITH RECURSIVE d (DayDate, EndDate) AS (
  SELECT DATE(p.iPeriodBegin_dt), DATE(p.iPeriodEnd_dt) FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
  UNION ALL
  SELECT d.DayDate + INTERVAL 1 DAY, d.EndDate FROM d WHERE d.DayDate < d.EndDate)
SELECT CAST(d.DayDate AS DATETIME) AS DayDate, DAYNAME(d.DayDate) AS DayName FROM d ORDER BY d.DayDate;
