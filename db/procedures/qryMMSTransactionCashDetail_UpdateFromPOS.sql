CREATE PROCEDURE qryMMSTransactionCashDetail_UpdateFromPOS(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN currentDate DATETIME,
  IN customerCount DOUBLE, IN cash_In_Draw DOUBLE, IN gST_Amount DOUBLE, IN transactionCashTotalID BIGINT, IN transactionCashDetailID BIGINT)
UPDATE TransactionCashDetail d JOIN TransactionCashTotal t ON t.TransactionCashTotalID = transactionCashTotalID
SET d.TransactionCashTotalID = transactionCashTotalID, d.FiscalYear = fiscalYear, d.TransactionDate = DATE(currentDate), d.CustomerCount = customerCount, d.Cash_In_Draw = cash_In_Draw,
  d.GST_Amount = gST_Amount
WHERE d.TransactionCashDetailID = transactionCashDetailID AND d.EntityID = entityID AND t.StartDate = startDate AND t.EndDate = endDate;
