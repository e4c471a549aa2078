CREATE PROCEDURE qryRENVATECBankingDeposit_UpdateAmountCollected(IN storeNumber VARCHAR(20), IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountCollected DECIMAL(19,4))
UPDATE BankingDeposit d JOIN Banking b ON b.BankingID = d.BankingID JOIN Entity e ON e.EntityID = b.EntityID
SET d.AmountCollected = amountCollected, d.Variance = amountCollected - d.AmountDeposit
WHERE e.StoreNumber = storeNumber AND DATE(d.TransactionDate) = DATE(transactionDate) AND d.BagNo = bagNo;
