-- the store's bankings of the dates, each with its variance and the cash its registers deposited that day
CREATE PROCEDURE CashReconciliationBanking_GetCashReconciliationBankingList(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT b.BankingID, b.TransactionDate, b.BankingTypeID, b.BEDEnvelopeNumber, b.ExpectedDepositTotal, b.ActualDepositTotal, b.ActualDepositTotal - b.ExpectedDepositTotal AS Variance,
  (SELECT IFNULL(SUM(d.CashDeposit), 0) FROM TransactionCashDeposit d WHERE d.EntityID = b.EntityID AND DATE(d.BusinessDay) = DATE(b.TransactionDate)) AS RegisterCashDeposit
FROM Banking b WHERE b.EntityID = entityID AND b.TransactionDate >= fromDate AND b.TransactionDate < toDate + INTERVAL 1 DAY
ORDER BY b.TransactionDate, b.BankingID;
