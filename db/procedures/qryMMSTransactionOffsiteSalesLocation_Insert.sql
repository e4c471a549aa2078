DROP PROCEDURE IF EXISTS qryMMSTransactionOffsiteSalesLocation_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSTransactionOffsiteSalesLocation_Insert(IN transactionSummaryId BIGINT, IN offsiteSalesLocationId BIGINT, IN entityId BIGINT, IN businessDay DATETIME)
BEGIN
  INSERT INTO TransactionOffsiteSalesLocation (TransactionSummaryId, OffsiteSalesLocationId, EntityId, BusinessDay)
  VALUES (transactionSummaryId, offsiteSalesLocationId, entityId, businessDay);
END//
DELIMITER ;
