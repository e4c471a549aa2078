DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionCheque_InsertWithValues(IN transactionCashDeposit BIGINT, IN bank VARCHAR(100), IN chequeNumber BIGINT, IN totalAmount DOUBLE, IN comments VARCHAR(500))
BEGIN
  INSERT INTO TransactionCheque (TransactionCashDepositID, Bank, ChequeNumber, TotalAmount, Comments) VALUES (transactionCashDeposit, bank, chequeNumber, totalAmount, comments);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
