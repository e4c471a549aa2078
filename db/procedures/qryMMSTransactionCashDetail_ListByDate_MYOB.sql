CREATE PROCEDURE qryMMSTransactionCashDetail_ListByDate_MYOB(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
  SELECT d.TransactionCashDetailID, d.EntityID, d.TransactionDate, d.FiscalYear, d.CustomerCount, d.Cash_In_Draw, d.GST_Amount, d.CashDeposit, d.CheckDeposit
  FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate BETWEEN startDate AND endDate ORDER BY d.TransactionDate;
