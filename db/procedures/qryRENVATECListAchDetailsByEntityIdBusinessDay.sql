CREATE PROCEDURE qryRENVATECListAchDetailsByEntityIdBusinessDay(IN entityId BIGINT, IN businessDay DATETIME)
-- the ACH part of the deposits of the store's bankings of the day
SELECT d.BankingDepositID, d.BankingID, d.TransactionDate, d.BagNo, d.AchAmount FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityId AND DATE(b.TransactionDate) = DATE(businessDay) AND d.AchAmount <> 0 ORDER BY d.TransactionDate, d.BankingDepositID;
