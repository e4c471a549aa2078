CREATE PROCEDURE HO_WeeklyBankingMonitor(IN fiscalYear VARCHAR(10), IN periodNo INT, IN multipleEntityIdsString TEXT, IN entityID BIGINT)
-- each chosen store's expected and banked deposits of the period, week by week (weeks from Monday)
SELECT b.EntityID, e.Entity, DATE(b.TransactionDate) - INTERVAL WEEKDAY(b.TransactionDate) DAY AS WeekStart,
  SUM(b.ExpectedDepositTotal) AS ExpectedDeposit, SUM(b.ActualDepositTotal) AS ActualDeposit, SUM(b.ActualDepositTotal - b.ExpectedDepositTotal) AS Variance
FROM Banking b LEFT JOIN Entity e ON e.EntityID = b.EntityID
WHERE b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo AND (b.EntityID = entityID OR LOCATE(CONCAT('&[', b.EntityID, ']'), multipleEntityIdsString))
GROUP BY b.EntityID, e.Entity, WeekStart ORDER BY b.EntityID, WeekStart;
