CREATE PROCEDURE qryMMSTransactionSupplyOrderCreditNoteDetail_ListOrderCreditDetails(IN orderNum INT)
-- The order's credit lines with their order line's item, code and description.
SELECT c.TransactionSupplyOrderCreditNoteDetailID, c.TransactionSupplyOrderCreditNoteID, c.TransactionSupplyOrderDetailID, c.iTransaction_num, c.creditQty, c.invoiceQty, d.ItemID, d.sItem_cd, d.sDescription, d.fShipped_qty FROM TransactionSupplyOrderCreditNoteDetail c
JOIN TransactionSupplyOrderDetail d ON d.TransactionSupplyOrderDetailID = c.TransactionSupplyOrderDetailID
WHERE c.iTransaction_num = orderNum ORDER BY c.TransactionSupplyOrderCreditNoteID, c.TransactionSupplyOrderCreditNoteDetailID;
