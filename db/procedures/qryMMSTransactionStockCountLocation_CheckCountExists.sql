CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckCountExists(IN entityID BIGINT, IN clerkID BIGINT, IN clerkName VARCHAR(100), IN createDate DATETIME, IN stockCountTypeID INT, IN applyDate DATETIME)
SELECT * FROM TransactionStockCountLocation l
WHERE l.EntityID = entityID AND l.ClerkID <=> clerkID AND l.ClerkName <=> clerkName AND l.CreateDate <=> createDate
  AND l.StockCountTypeID = stockCountTypeID AND l.ApplyDate <=> applyDate;
