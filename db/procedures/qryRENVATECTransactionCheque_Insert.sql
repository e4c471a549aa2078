DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionCheque_Insert(IN transactionCashDeposit BIGINT)
BEGIN
  -- an empty cheque line of the cash-up, to be filled in
  INSERT INTO TransactionCheque (TransactionCashDepositID) VALUES (transactionCashDeposit);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
