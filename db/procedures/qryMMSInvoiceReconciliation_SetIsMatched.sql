CREATE PROCEDURE qryMMSInvoiceReconciliation_SetIsMatched(IN invoiceReconciliationID BIGINT, IN isMatched BOOLEAN)
UPDATE InvoiceReconciliation r SET r.IsMatched = isMatched WHERE r.InvoiceReconciliationID = invoiceReconciliationID;
