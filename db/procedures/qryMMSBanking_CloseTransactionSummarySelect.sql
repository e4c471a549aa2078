CREATE PROCEDURE qryMMSBanking_CloseTransactionSummarySelect(IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT)
-- the store's banking transactions of the window, totalled
SELECT IFNULL(SUM(t.ExpectedDeposit), 0) AS ExpectedDeposit, IFNULL(SUM(t.ActualDeposit), 0) AS ActualDeposit, IFNULL(SUM(t.AmountConfirmed), 0) AS AmountConfirmed, COUNT(*) AS TransactionCount
FROM BankingTransaction t WHERE t.EntityID = entityID AND t.TransactionDate >= startDate AND t.TransactionDate <= endDate;
