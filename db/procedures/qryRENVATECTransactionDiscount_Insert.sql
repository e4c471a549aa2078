DROP PROCEDURE IF EXISTS qryRENVATECTransactionDiscount_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionDiscount_Insert(IN transactionSummaryID BIGINT, IN discountTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, IN transactionSalesItemID BIGINT, IN comment VARCHAR(200), OUT transactionDiscountID BIGINT)
BEGIN
  SET transactionDiscountID = (SELECT IFNULL(MAX(t.TransactionDiscountID), 0) + 1 FROM TransactionDiscount t);
  INSERT INTO TransactionDiscount (TransactionDiscountID, TransactionSummaryID, DiscountTypeID, Amount, Quantity, SequenceNo, TransactionSalesItemID, Comment)
  VALUES (transactionDiscountID, transactionSummaryID, discountTypeID, amount, quantity, sequenceNo, transactionSalesItemID, comment);
END//
DELIMITER ;
