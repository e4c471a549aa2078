DROP PROCEDURE IF EXISTS qryRENVATECTransactionPayment_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionPayment_InsertAndReturn(IN transactionSummaryID BIGINT, IN paymentTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT)
BEGIN
  INSERT INTO TransactionPayment (TransactionSummaryID, PaymentTypeID, Amount, Quantity, SequenceNo)
  VALUES (transactionSummaryID, paymentTypeID, amount, quantity, sequenceNo);
  SELECT t.* FROM TransactionPayment t WHERE t.TransactionPaymentID = LAST_INSERT_ID();
END//
DELIMITER ;
