CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_UpdateInvoices(IN orderNum BIGINT, IN consInvoiceNum VARCHAR(50), IN invoiceNum VARCHAR(50), IN invoiceAmount DECIMAL(19,4), IN invoiceTaxamount DECIMAL(19,4), IN comment VARCHAR(1000))
UPDATE TransactionSupplyOrder o SET o.ConsolidatedInvoiceNumber = consInvoiceNum, o.InvoiceNumber = invoiceNum, o.InvoiceAmount = invoiceAmount, o.InvoiceTaxAmount = invoiceTaxamount,
  o.OrderNote = CONCAT(COALESCE(o.OrderNote, ''), COALESCE(comment, '')), o.sStatus = IF(o.sStatus = 'Received', 'Invoiced', o.sStatus)
WHERE o.iTransaction_num = orderNum;
