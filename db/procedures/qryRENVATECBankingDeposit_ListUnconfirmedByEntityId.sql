CREATE PROCEDURE qryRENVATECBankingDeposit_ListUnconfirmedByEntityId(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
-- the deposits that head office has not confirmed, then one summary row (BankingDepositID -1) with their totals
SELECT d.BankingDepositID, d.BankingID, b.EntityID, d.TransactionDate, d.BagNo, d.AmountDeposit, d.AmountCollected, d.Variance, d.Comment, d.AlternateBagNo, d.Collected, d.Lost, 0 AS IsSummary
FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityID AND d.TransactionDate >= fromDate AND d.TransactionDate < toDate + INTERVAL 1 DAY AND d.HOConfirmedByUserID IS NULL AND NOT d.ExcludeFromBanking
UNION ALL
SELECT -1, NULL, entityID, NULL, NULL, SUM(d.AmountDeposit), SUM(d.AmountCollected), SUM(d.Variance), NULL, NULL, NULL, NULL, 1
FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityID AND d.TransactionDate >= fromDate AND d.TransactionDate < toDate + INTERVAL 1 DAY AND d.HOConfirmedByUserID IS NULL AND NOT d.ExcludeFromBanking
ORDER BY IsSummary, TransactionDate, BankingDepositID;
