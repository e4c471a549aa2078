DELIMITER //
CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckExists(IN lEntityID BIGINT, IN applyDate DATETIME, OUT lID BIGINT, OUT sExistingCountType VARCHAR(50))
BEGIN
  -- The store's count at that exact apply time: its ID and type, or -1 when there is none.
  SET lID = -1, sExistingCountType = NULL;
  SELECT l.TransactionStockCountLocationID, l.StockCountType INTO lID, sExistingCountType FROM TransactionStockCountLocation l
  WHERE l.EntityID = lEntityID AND l.ApplyDate = applyDate ORDER BY l.TransactionStockCountLocationID LIMIT 1;
END//
DELIMITER ;
