DELIMITER //
CREATE PROCEDURE qryMMSInvoiceReconciliation_DeleteCombinedInvoice(IN parentReconcililationID BIGINT)
BEGIN
  -- The combined invoice goes; the invoices it combined stand on their own again.
  UPDATE InvoiceReconciliation r SET r.ParentInvoiceReconciliationID = 0 WHERE r.ParentInvoiceReconciliationID = parentReconcililationID;
  DELETE FROM InvoiceReconciliationDetail WHERE InvoiceReconciliationDetail.InvoiceReconciliationID = parentReconcililationID;
  DELETE FROM InvoiceReconciliation WHERE InvoiceReconciliation.InvoiceReconciliationID = parentReconcililationID AND IsParent;
END//
DELIMITER ;
