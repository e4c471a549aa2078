CREATE PROCEDURE qryMMSInvoiceReconciliation_UpdateStatus(IN invoiceReconciliationID BIGINT, IN isMatched SMALLINT)
UPDATE InvoiceReconciliation r SET r.IsMatched = isMatched WHERE r.InvoiceReconciliationID = invoiceReconciliationID;
