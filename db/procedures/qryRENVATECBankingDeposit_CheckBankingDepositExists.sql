CREATE PROCEDURE qryRENVATECBankingDeposit_CheckBankingDepositExists(IN storeNumber VARCHAR(20), IN transactionDate DATETIME, IN bagNo VARCHAR(50), INOUT result SMALLINT)
SET result = (SELECT COUNT(*) > 0 FROM BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID JOIN Entity e ON e.EntityID = b.EntityID
  WHERE e.StoreNumber = storeNumber AND DATE(d.TransactionDate) = DATE(transactionDate) AND d.BagNo = bagNo);
