DROP PROCEDURE IF EXISTS qryMMSTransactionTaxDetail_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryMMSTransactionTaxDetail_InsertAndReturn(IN transactionSummaryID BIGINT, IN taxDetailTypeID SMALLINT, IN amount DECIMAL(19,4))
BEGIN
  INSERT INTO TransactionTaxDetail (TransactionSummaryID, TaxDetailTypeID, Amount)
  VALUES (transactionSummaryID, taxDetailTypeID, amount);
  SELECT t.* FROM TransactionTaxDetail t WHERE t.TransactionTaxDetailID = LAST_INSERT_ID();
END//
DELIMITER ;
