CREATE PROCEDURE qryRENVATECPurchaseOrder_SelectPurchaseOrderDetailsBrief(IN transactionSupplyOrderID BIGINT)
-- The order's lines in brief: item, code, description, quantities, unit and price.
SELECT d.TransactionSupplyOrderDetailID, d.iTransaction_num, d.ItemID, d.sItem_cd, d.sDescription, d.fOrdered_qty, d.fShipped_qty, d.sSellUnit_cd, d.mSellUnitPrice_amt, d.mSellUnitExtended_amt
FROM TransactionSupplyOrderDetail d WHERE d.iTransaction_num = transactionSupplyOrderID ORDER BY d.TransactionSupplyOrderDetailID;
