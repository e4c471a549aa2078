CREATE PROCEDURE qryRENVATECBankingDeposit_ListByEntityIdAndDateRange(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT d.*, b.EntityID, b.BankingTypeID FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityID AND d.TransactionDate >= fromDate AND d.TransactionDate < toDate + INTERVAL 1 DAY ORDER BY d.TransactionDate, d.BankingDepositID;
