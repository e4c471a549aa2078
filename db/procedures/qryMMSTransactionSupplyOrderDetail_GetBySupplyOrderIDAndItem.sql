CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_GetBySupplyOrderIDAndItem(IN transactionSupplyOrderID BIGINT, IN itemID BIGINT, IN itemCode VARCHAR(50))
SELECT d.TransactionSupplyOrderDetailID FROM TransactionSupplyOrderDetail d
WHERE d.iTransaction_num = transactionSupplyOrderID AND d.ItemID = itemID AND (itemCode IS NULL OR d.sItem_cd IS NULL OR d.sItem_cd = itemCode)
ORDER BY d.TransactionSupplyOrderDetailID LIMIT 1;
