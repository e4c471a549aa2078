DROP PROCEDURE IF EXISTS qryRENVATECTransactionPromo_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionPromo_Insert(IN transactionSummaryID BIGINT, IN promoTypeID SMALLINT, IN amount DECIMAL(19,4), IN quantity DOUBLE, IN sequenceNo INT, IN transactionSalesItemID BIGINT, OUT transactionPromoID BIGINT)
BEGIN
  SET transactionPromoID = (SELECT IFNULL(MAX(t.TransactionPromoID), 0) + 1 FROM TransactionPromo t);
  INSERT INTO TransactionPromo (TransactionPromoID, TransactionSummaryID, PromoTypeID, Amount, Quantity, SequenceNo, TransactionSalesItemID)
  VALUES (transactionPromoID, transactionSummaryID, promoTypeID, amount, quantity, sequenceNo, transactionSalesItemID);
END//
DELIMITER ;
