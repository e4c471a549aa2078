CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_UpdatePaymentApproval(IN orderNum BIGINT, IN consInvoiceNum VARCHAR(50), IN invoiceNum VARCHAR(50), IN orderInvoiceAmount DECIMAL(19,4),
  IN orderInvoiceAmountTax DECIMAL(19,4), IN comment VARCHAR(1000), IN paymentApproval INT)
-- The order's invoice numbers and amounts and its payment approval (1: approved); the comment is added to the order's note
UPDATE TransactionSupplyOrder o SET o.ConsolidatedInvoiceNumber = consInvoiceNum, o.InvoiceNumber = invoiceNum, o.InvoiceAmount = orderInvoiceAmount, o.InvoiceTaxAmount = orderInvoiceAmountTax,
  o.OrderNote = CONCAT(COALESCE(o.OrderNote, ''), COALESCE(comment, '')), o.PaymentApproval = paymentApproval
WHERE o.iTransaction_num = orderNum;
