CREATE PROCEDURE qryRENVATECBankingDeposit_GetForWebService(IN entityID BIGINT, IN businessDate DATETIME)
SELECT d.BankingDepositID, d.BankingID, d.TransactionDate, d.BagNo, d.AmountDeposit, d.ManualCashAmount, d.ManualCheckAmount, d.AutoBillAmount, d.DepositWitnessName
FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID
WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(businessDate) AND NOT d.ExcludeFromBanking ORDER BY d.TransactionDate, d.BankingDepositID;
