CREATE PROCEDURE qryMMSTransactionSupplyOrderCreditNoteDetail_Insert(IN transactionSupplyOrderDetailID BIGINT, IN creditQty DECIMAL(18,4), IN transactionSupplyOrderCreditNoteID BIGINT)
-- A credit line for the order line on the credit note; the order number is the line's.
INSERT INTO TransactionSupplyOrderCreditNoteDetail (TransactionSupplyOrderCreditNoteID, TransactionSupplyOrderDetailID, iTransaction_num, creditQty)
SELECT transactionSupplyOrderCreditNoteID, d.TransactionSupplyOrderDetailID, d.iTransaction_num, creditQty FROM TransactionSupplyOrderDetail d WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID;
