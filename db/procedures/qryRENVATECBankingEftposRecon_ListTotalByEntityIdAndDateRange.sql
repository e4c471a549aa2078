CREATE PROCEDURE qryRENVATECBankingEftposRecon_ListTotalByEntityIdAndDateRange(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT r.CardType, SUM(r.AmountDeposit) AS AmountDeposit, SUM(r.CashOut) AS CashOut, SUM(r.AmountCollected) AS AmountCollected, SUM(r.Variance) AS Variance
FROM BankingEftposRecon r WHERE r.EntityID = entityID AND r.TransactionDate >= DATE(fromDate) AND r.TransactionDate < DATE(toDate) + INTERVAL 1 DAY
GROUP BY r.CardType ORDER BY r.CardType;
