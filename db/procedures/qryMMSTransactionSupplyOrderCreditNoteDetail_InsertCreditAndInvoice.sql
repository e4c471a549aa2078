CREATE PROCEDURE qryMMSTransactionSupplyOrderCreditNoteDetail_InsertCreditAndInvoice(IN transactionSupplyOrderDetailID BIGINT, IN creditQty DECIMAL(18,4), IN invoiceQty DECIMAL(18,4), IN transactionSupplyOrderCreditNoteID BIGINT, IN iTransaction_num INT)
INSERT INTO TransactionSupplyOrderCreditNoteDetail (TransactionSupplyOrderCreditNoteID, TransactionSupplyOrderDetailID, iTransaction_num, creditQty, invoiceQty)
VALUES (transactionSupplyOrderCreditNoteID, transactionSupplyOrderDetailID, iTransaction_num, COALESCE(creditQty, 0), COALESCE(invoiceQty, 0));
