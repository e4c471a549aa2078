DELIMITER //
CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckExistsByDate(IN entityID BIGINT, IN applyDate DATETIME, OUT transactionStockCountLocationID BIGINT)
BEGIN
  -- The number of the store's counts applying on the day given, and the first of them (0 when none)
  SELECT IFNULL(MIN(l.TransactionStockCountLocationID), 0) INTO transactionStockCountLocationID FROM TransactionStockCountLocation l
  WHERE l.EntityID = entityID AND l.ApplyDate >= DATE(applyDate) AND l.ApplyDate < DATE(applyDate) + INTERVAL 1 DAY;
  SELECT COUNT(*) FROM TransactionStockCountLocation l WHERE l.EntityID = entityID AND l.ApplyDate >= DATE(applyDate) AND l.ApplyDate < DATE(applyDate) + INTERVAL 1 DAY;
END//
DELIMITER ;
