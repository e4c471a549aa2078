-- the store's voucher reconciliation of the day and banking close takes the close's vouchers as its amount
DELIMITER //
CREATE PROCEDURE qryMMSBankingVoucherRecon_InsertOrUpdateAmountDeposit(IN entityID BIGINT, IN transactionDate DATETIME, IN bankingCloseID BIGINT)
BEGIN
  DECLARE vouchers DECIMAL(19,4);
  SET vouchers = (SELECT IFNULL(SUM(c.Vouchers), 0) FROM BankingClose c WHERE c.BankingCloseID = bankingCloseID);
  IF EXISTS (SELECT 1 FROM BankingVoucherRecon r WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.BankingCloseID = bankingCloseID) THEN
    UPDATE BankingVoucherRecon r SET r.Amount = vouchers, r.Variance = r.AmountCollected - vouchers
    WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.BankingCloseID = bankingCloseID;
  ELSE
    INSERT INTO BankingVoucherRecon (EntityID, TransactionDate, BankingCloseID, Amount, Variance) VALUES (entityID, transactionDate, bankingCloseID, vouchers, -vouchers);
  END IF;
END//
DELIMITER ;
