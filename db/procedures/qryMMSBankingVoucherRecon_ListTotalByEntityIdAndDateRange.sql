CREATE PROCEDURE qryMMSBankingVoucherRecon_ListTotalByEntityIdAndDateRange(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT r.VoucherType, SUM(r.Amount) AS Amount, SUM(r.AmountCollected) AS AmountCollected, SUM(r.Variance) AS Variance
FROM BankingVoucherRecon r WHERE r.EntityID = entityID AND r.TransactionDate >= DATE(fromDate) AND r.TransactionDate < DATE(toDate) + INTERVAL 1 DAY
GROUP BY r.VoucherType ORDER BY r.VoucherType;
