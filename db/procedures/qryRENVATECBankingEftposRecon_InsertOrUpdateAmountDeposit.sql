DELIMITER //
CREATE PROCEDURE qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit(IN entityID BIGINT, IN transactionDate DATETIME, IN bankingCloseID BIGINT, IN amountDeposit DECIMAL(19,4), IN cashOut DECIMAL(19,4))
BEGIN
  IF EXISTS (SELECT 1 FROM BankingEftposRecon r WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.BankingCloseID = bankingCloseID) THEN
    UPDATE BankingEftposRecon r SET r.AmountDeposit = amountDeposit, r.CashOut = cashOut, r.Variance = r.AmountCollected - amountDeposit
    WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.BankingCloseID = bankingCloseID;
  ELSE
    INSERT INTO BankingEftposRecon (EntityID, TransactionDate, BankingCloseID, AmountDeposit, CashOut, Variance) VALUES (entityID, transactionDate, bankingCloseID, amountDeposit, cashOut, -amountDeposit);
  END IF;
END//
DELIMITER ;
