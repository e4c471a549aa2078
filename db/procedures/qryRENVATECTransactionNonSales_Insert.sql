DROP PROCEDURE IF EXISTS qryRENVATECTransactionNonSales_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionNonSales_Insert(IN transactionSummaryID BIGINT, IN transactionSalesItemID BIGINT, IN salesItemID BIGINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT)
BEGIN
  INSERT INTO TransactionNonSales (TransactionSummaryID, TransactionSalesItemID, SalesItemID, Amount, Quantity, SequenceNo)
  VALUES (transactionSummaryID, transactionSalesItemID, salesItemID, amount, quantity, sequenceNo);
END//
DELIMITER ;
