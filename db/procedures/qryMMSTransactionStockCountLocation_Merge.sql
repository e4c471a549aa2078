DELIMITER //
CREATE PROCEDURE qryMMSTransactionStockCountLocation_Merge(IN lEntityID BIGINT, IN iCountType INT, IN applyDate DATETIME, IN lExistingID BIGINT)
BEGIN
  -- The store's other open counts of the type, for the same apply date, are merged into the existing count: their lines move to it and their headers go.
  UPDATE TransactionStockCountLocationDetail d JOIN TransactionStockCountLocation l ON l.TransactionStockCountLocationID = d.TransactionStockCountLocationID
  SET d.TransactionStockCountLocationID = lExistingID
  WHERE l.EntityID = lEntityID AND l.StockCountTypeID = iCountType AND l.ApplyDate = applyDate AND l.Status <> 'Applied' AND l.TransactionStockCountLocationID <> lExistingID;
  DELETE FROM TransactionStockCountLocation
  WHERE TransactionStockCountLocation.EntityID = lEntityID AND TransactionStockCountLocation.StockCountTypeID = iCountType AND TransactionStockCountLocation.ApplyDate = applyDate
    AND TransactionStockCountLocation.Status <> 'Applied' AND TransactionStockCountLocation.TransactionStockCountLocationID <> lExistingID;
END//
DELIMITER ;
