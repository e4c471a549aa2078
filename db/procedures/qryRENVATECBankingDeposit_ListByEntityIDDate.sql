CREATE PROCEDURE qryRENVATECBankingDeposit_ListByEntityIDDate(IN entityID BIGINT, IN businessDay DATETIME)
SELECT d.* FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(businessDay) ORDER BY d.TransactionDate, d.BankingDepositID;
