DROP PROCEDURE IF EXISTS qryRENVATECTransactionSalesItemVoid_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionSalesItemVoid_Insert(IN transactionSummaryID BIGINT, IN salesItemID BIGINT, IN voidTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, IN transactionSalesItemID BIGINT, IN voidedTransactionSalesItemID BIGINT)
BEGIN
  INSERT INTO TransactionSalesItemVoid (TransactionSummaryID, SalesItemID, VoidTypeID, Amount, Quantity, SequenceNo, TransactionSalesItemID, VoidedTransactionSalesItemID)
  VALUES (transactionSummaryID, salesItemID, voidTypeID, amount, quantity, sequenceNo, transactionSalesItemID, voidedTransactionSalesItemID);
END//
DELIMITER ;
