DROP PROCEDURE IF EXISTS qryMMSTransactionRefund_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSTransactionRefund_Insert(IN transactionSummaryID BIGINT, IN refundTypeID SMALLINT, IN authoriserID INT, IN authoriserName VARCHAR(200), IN parentPOSTransactionID BIGINT)
BEGIN
  INSERT INTO TransactionRefund (TransactionSummaryID, RefundTypeID, AuthoriserID, AuthoriserName, ParentPOSTransactionID)
  VALUES (transactionSummaryID, refundTypeID, authoriserID, authoriserName, parentPOSTransactionID);
END//
DELIMITER ;
