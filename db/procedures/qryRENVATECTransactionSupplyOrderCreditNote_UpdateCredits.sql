DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_UpdateCredits(IN orderNum BIGINT, IN consInvoiceNum VARCHAR(50), IN creditNoteId BIGINT, IN invoiceAmount DECIMAL(19,4), IN invoiceTaxAmount DECIMAL(19,4), IN comment VARCHAR(1000))
BEGIN
  -- The order's credit note takes the consolidated invoice and its credited amounts; the comment is added to the order's note.
  UPDATE TransactionSupplyOrderCreditNote n SET n.ConsolidatedInvoiceNumber = consInvoiceNum, n.CreditAmount = invoiceAmount, n.CreditTaxAmount = invoiceTaxAmount
  WHERE n.TransactionSupplyOrderCreditNoteID = creditNoteId AND n.iTransaction_num = orderNum;
  UPDATE TransactionSupplyOrder o SET o.OrderNote = CONCAT(COALESCE(o.OrderNote, ''), COALESCE(comment, '')) WHERE o.iTransaction_num = orderNum AND COALESCE(comment, '') <> '';
END//
DELIMITER ;
