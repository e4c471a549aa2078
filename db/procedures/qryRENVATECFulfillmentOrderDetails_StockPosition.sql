CREATE PROCEDURE qryRENVATECFulfillmentOrderDetails_StockPosition(IN transactionFulfillmentOrderID INT)
-- The order's lines with the centre store's stock of each item: on hand (the ledger), committed, and available (on hand less committed)
SELECT d.*, s.OnHandQty, IFNULL(q.fCommitted_qty, 0) AS CommittedStockQty, s.OnHandQty - IFNULL(q.fCommitted_qty, 0) AS AvailableQty
FROM TransactionFulfillmentOrder o JOIN FulfillmentCentre c ON c.FulfillmentCentreID = o.FulfillmentCentreID
JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID
JOIN (SELECT d2.TransactionFulfillmentOrderDetailID, IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = c2.EntityID AND t.ItemID = d2.ItemID), 0) AS OnHandQty
  FROM TransactionFulfillmentOrderDetail d2 JOIN TransactionFulfillmentOrder o2 ON o2.TransactionFulfillmentOrderID = d2.TransactionFulfillmentOrderID
  JOIN FulfillmentCentre c2 ON c2.FulfillmentCentreID = o2.FulfillmentCentreID WHERE d2.TransactionFulfillmentOrderID = transactionFulfillmentOrderID) s
  ON s.TransactionFulfillmentOrderDetailID = d.TransactionFulfillmentOrderDetailID
LEFT JOIN ItemQty q ON q.EntityID = c.EntityID AND q.ItemID = d.ItemID
WHERE o.TransactionFulfillmentOrderID = transactionFulfillmentOrderID
ORDER BY d.TransactionFulfillmentOrderDetailID;
