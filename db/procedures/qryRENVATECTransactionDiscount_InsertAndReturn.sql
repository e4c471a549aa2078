DROP PROCEDURE IF EXISTS qryRENVATECTransactionDiscount_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionDiscount_InsertAndReturn(IN transactionSummaryID BIGINT, IN discountTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, IN transactionSalesItemID BIGINT, IN tax DECIMAL(19,4), IN comment VARCHAR(200), IN authoriserId INT, IN authoriserName VARCHAR(200))
BEGIN
  INSERT INTO TransactionDiscount (TransactionSummaryID, DiscountTypeID, Amount, Quantity, SequenceNo, TransactionSalesItemID, Tax, Comment, AuthoriserId, AuthoriserName)
  VALUES (transactionSummaryID, discountTypeID, amount, quantity, sequenceNo, transactionSalesItemID, tax, comment, authoriserId, authoriserName);
  SELECT t.* FROM TransactionDiscount t WHERE t.TransactionDiscountID = LAST_INSERT_ID();
END//
DELIMITER ;
