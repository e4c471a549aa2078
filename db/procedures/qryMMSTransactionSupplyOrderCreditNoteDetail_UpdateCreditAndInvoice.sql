CREATE PROCEDURE qryMMSTransactionSupplyOrderCreditNoteDetail_UpdateCreditAndInvoice(IN transactionSupplyOrderCreditNoteDetailID BIGINT, IN transactionSupplyOrderCreditNoteID BIGINT, IN iTransaction_num INT, IN creditQty DECIMAL(18,4), IN invoiceQty DECIMAL(18,4))
UPDATE TransactionSupplyOrderCreditNoteDetail c SET c.creditQty = creditQty, c.invoiceQty = invoiceQty
WHERE c.TransactionSupplyOrderCreditNoteDetailID = transactionSupplyOrderCreditNoteDetailID AND c.TransactionSupplyOrderCreditNoteID = transactionSupplyOrderCreditNoteID AND c.iTransaction_num = iTransaction_num;
