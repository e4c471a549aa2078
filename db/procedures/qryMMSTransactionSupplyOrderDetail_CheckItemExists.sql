CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_CheckItemExists(IN id BIGINT, IN vendorCode VARCHAR(50), IN itemID BIGINT)
-- How many lines of the order hold the item under the vendor's code.
SELECT CAST(COUNT(*) AS SIGNED INT) FROM TransactionSupplyOrderDetail d WHERE d.iTransaction_num = id AND d.sItem_cd = vendorCode AND d.ItemID = itemID;
