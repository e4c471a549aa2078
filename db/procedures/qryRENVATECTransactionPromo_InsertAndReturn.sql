DROP PROCEDURE IF EXISTS qryRENVATECTransactionPromo_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionPromo_InsertAndReturn(IN transactionSummaryID BIGINT, IN promoTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, IN transactionSalesItemID BIGINT, IN authoriserId INT, IN authoriserName VARCHAR(200))
BEGIN
  INSERT INTO TransactionPromo (TransactionSummaryID, PromoTypeID, Amount, Quantity, SequenceNo, TransactionSalesItemID, AuthoriserId, AuthoriserName)
  VALUES (transactionSummaryID, promoTypeID, amount, quantity, sequenceNo, transactionSalesItemID, authoriserId, authoriserName);
  SELECT t.* FROM TransactionPromo t WHERE t.TransactionPromoID = LAST_INSERT_ID();
END//
DELIMITER ;
