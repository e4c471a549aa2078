CREATE PROCEDURE qryRENVATECCashDeposits_ListAllByWeek_WithDateComponents(IN entityId INT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT t.TransactionControlInfoID, t.EntityID, t.TransactionDate, t.ControlInfoAmount, t.ClerkName,
  YEAR(t.TransactionDate) AS TransactionYear, MONTH(t.TransactionDate) AS TransactionMonth, DAY(t.TransactionDate) AS TransactionDay, DAYNAME(t.TransactionDate) AS TransactionDayName,
  HOUR(t.TransactionDate) AS TransactionHour, MINUTE(t.TransactionDate) AS TransactionMinute
FROM TransactionControlInfo t JOIN PeriodDetail p ON t.TransactionDate >= p.iPeriodBegin_dt AND t.TransactionDate < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE t.EntityID = entityId AND p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo ORDER BY t.TransactionDate;
