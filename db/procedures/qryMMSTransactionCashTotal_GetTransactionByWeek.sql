CREATE PROCEDURE qryMMSTransactionCashTotal_GetTransactionByWeek(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
SELECT t.TransactionCashTotalID, t.EntityID, t.FiscalYear, t.StartDate, t.EndDate, t.PeriodNo, t.GST, d.TransactionCashDetailID, d.TransactionDate, d.CustomerCount, d.Cash_In_Draw,
  d.GST_Amount, d.CashDeposit, d.CheckDeposit, d.Terminal, d.SubAccount
FROM TransactionCashTotal t JOIN TransactionCashDetail d ON d.TransactionCashTotalID = t.TransactionCashTotalID
WHERE t.EntityID = entityID AND t.FiscalYear = fiscalYear AND d.TransactionDate >= startDate AND d.TransactionDate <= endDate
ORDER BY d.TransactionDate;
