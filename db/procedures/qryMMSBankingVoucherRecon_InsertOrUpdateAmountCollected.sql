DELIMITER //
CREATE PROCEDURE qryMMSBankingVoucherRecon_InsertOrUpdateAmountCollected(IN storeNumber VARCHAR(20), IN transactionDate DATETIME, IN voucherType VARCHAR(50), IN amountCollected DECIMAL(19,4))
BEGIN
  -- the amount redeemed for a voucher type of the store's day
  DECLARE storeID BIGINT;
  SET storeID = (SELECT MIN(e.EntityID) FROM Entity e WHERE e.StoreNumber = storeNumber);
  IF EXISTS (SELECT 1 FROM BankingVoucherRecon r WHERE r.EntityID = storeID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.VoucherType = voucherType) THEN
    UPDATE BankingVoucherRecon r SET r.AmountCollected = amountCollected, r.Variance = amountCollected - r.Amount
    WHERE r.EntityID = storeID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.VoucherType = voucherType;
  ELSEIF storeID IS NOT NULL THEN
    INSERT INTO BankingVoucherRecon (EntityID, TransactionDate, VoucherType, AmountCollected, Variance) VALUES (storeID, DATE(transactionDate), voucherType, amountCollected, amountCollected);
  END IF;
END//
DELIMITER ;
