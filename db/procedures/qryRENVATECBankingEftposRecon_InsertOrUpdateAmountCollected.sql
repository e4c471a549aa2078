DELIMITER //
CREATE PROCEDURE qryRENVATECBankingEftposRecon_InsertOrUpdateAmountCollected(IN storeNumber VARCHAR(20), IN transactionDate DATETIME, IN cardType VARCHAR(50), IN amountCollected DECIMAL(19,4))
BEGIN
  -- the bank's settlement of a card type for the store's day
  DECLARE storeID BIGINT;
  SET storeID = (SELECT MIN(e.EntityID) FROM Entity e WHERE e.StoreNumber = storeNumber);
  IF EXISTS (SELECT 1 FROM BankingEftposRecon r WHERE r.EntityID = storeID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.CardType = cardType) THEN
    UPDATE BankingEftposRecon r SET r.AmountCollected = amountCollected, r.Variance = amountCollected - r.AmountDeposit
    WHERE r.EntityID = storeID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.CardType = cardType;
  ELSEIF storeID IS NOT NULL THEN
    INSERT INTO BankingEftposRecon (EntityID, TransactionDate, CardType, AmountCollected, Variance) VALUES (storeID, DATE(transactionDate), cardType, amountCollected, amountCollected);
  END IF;
END//
DELIMITER ;
