DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_UpdateCreditPaymentApproval(IN orderNum BIGINT, IN consInvoiceNum VARCHAR(50), IN creditNoteId BIGINT, IN invoiceAmount DECIMAL(19,4),
  IN invoiceTaxAmount DECIMAL(19,4), IN comment VARCHAR(1000), IN paymentApproval INT)
BEGIN
  -- The order's credit note takes the consolidated invoice, its credited amounts and its payment approval (1: approved); the comment is added to the order's note
  UPDATE TransactionSupplyOrder o SET o.OrderNote = CONCAT(COALESCE(o.OrderNote, ''), COALESCE(comment, '')) WHERE o.iTransaction_num = orderNum AND COALESCE(comment, '') <> '';
  UPDATE TransactionSupplyOrderCreditNote n SET n.ConsolidatedInvoiceNumber = consInvoiceNum, n.CreditAmount = invoiceAmount, n.CreditTaxAmount = invoiceTaxAmount, n.PaymentApproval = paymentApproval
  WHERE n.TransactionSupplyOrderCreditNoteID = creditNoteId AND n.iTransaction_num = orderNum;
END//
DELIMITER ;
