CREATE PROCEDURE qryMMSTransactionSupplyOrderCreditNoteDetail_ListItemsWithoutCreditNote(IN orderNum INT)
-- The order's lines that no credit note credits yet.
SELECT d.TransactionSupplyOrderDetailID, d.iTransaction_num, d.ItemID, d.sItem_cd, d.sDescription, d.fOrdered_qty, d.fShipped_qty, d.sSellUnit_cd, d.mSellUnitPrice_amt
FROM TransactionSupplyOrderDetail d WHERE d.iTransaction_num = orderNum
  AND NOT EXISTS (SELECT 1 FROM TransactionSupplyOrderCreditNoteDetail c WHERE c.TransactionSupplyOrderDetailID = d.TransactionSupplyOrderDetailID)
ORDER BY d.TransactionSupplyOrderDetailID;
