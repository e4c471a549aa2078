CREATE PROCEDURE TransactionSupplyOrderDetail_ListForReceiving(IN tX_Num BIGINT, IN enablePurchasePrice BOOLEAN, IN byDispatch BOOLEAN)
-- The supply order's lines for receiving, with the order's vendor and, where purchase prices may be seen, the price to receive at (the received price, else the order price);
-- the quantity to receive is the ordered one, or with byDispatch what the fulfillment centre dispatched. Shared by the qryMMSTransactionSupplyOrderDetail_ListForReceive procedures.
SELECT d.TransactionSupplyOrderDetailID, d.iTransaction_num, d.EntityID, d.ItemID, CAST(o.sVendor_cd AS SIGNED) AS VendorID, d.VendorEntityItemID, d.sItem_cd, i.ItemCode,
  d.sDescription AS Description, d.fOrdered_qty, d.fShipped_qty, d.fBackorder_qty, d.fReturned_qty, d.sSellUnit_cd, d.sIVUnit_cd, d.fConversionRate, d.sUnit_cd, d.LotNumber, d.SortOrder,
  IF(enablePurchasePrice, IF(d.mUnitPrice_amt = 0, d.mSellUnitPrice_amt, d.mUnitPrice_amt), NULL) AS ReceivePrice,
  IF(byDispatch, IFNULL(fd.DispatchQty, 0), d.fOrdered_qty) AS ReceiveQty
FROM TransactionSupplyOrderDetail d
JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
LEFT JOIN Item i ON i.ItemID = d.ItemID
LEFT JOIN TransactionFulfillmentOrderDetail fd ON byDispatch AND fd.TransactionSupplyOrderDetailID = d.TransactionSupplyOrderDetailID
WHERE d.iTransaction_num = tX_Num
ORDER BY d.SortOrder, d.TransactionSupplyOrderDetailID;
