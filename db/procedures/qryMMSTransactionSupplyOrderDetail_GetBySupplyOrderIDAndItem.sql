CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_GetBySupplyOrderIDAndItem(IN transactionSupplyOrderID BIGINT, IN itemID BIGINT, IN itemCode VARCHAR(50))
SELECT d.TransactionSupplyOrderDetailID FROM TransactionSupplyOrderDetail d
WHERE d.iTransaction_num = transactionSupplyOrderID AND d.ItemID = itemID AND (itemCode IS NULL OR d.sItem_cd IS NULL OR d.sItem_cd = itemCode OR EXISTS (SELECT 1 FROM Item i WHERE i.ItemID = d.ItemID AND i.ItemCode = itemCode))
ORDER BY d.TransactionSupplyOrderDetailID LIMIT 1;
