DROP PROCEDURE IF EXISTS qryRENVATECTransactionPayment_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionPayment_Insert(IN transactionSummaryID BIGINT, IN paymentTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, OUT transactionPaymentID BIGINT)
BEGIN
  SET transactionPaymentID = (SELECT IFNULL(MAX(t.TransactionPaymentID), 0) + 1 FROM TransactionPayment t);
  INSERT INTO TransactionPayment (TransactionPaymentID, TransactionSummaryID, PaymentTypeID, Amount, Quantity, SequenceNo)
  VALUES (transactionPaymentID, transactionSummaryID, paymentTypeID, amount, quantity, sequenceNo);
END//
DELIMITER ;
