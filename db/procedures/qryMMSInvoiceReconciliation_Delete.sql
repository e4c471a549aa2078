DELIMITER //
CREATE PROCEDURE qryMMSInvoiceReconciliation_Delete(IN invoiceReconciliationID BIGINT)
BEGIN
  DELETE FROM InvoiceReconciliationDetail WHERE InvoiceReconciliationDetail.InvoiceReconciliationID = invoiceReconciliationID;
  DELETE FROM InvoiceReconciliation WHERE InvoiceReconciliation.InvoiceReconciliationID = invoiceReconciliationID;
END//
DELIMITER ;
