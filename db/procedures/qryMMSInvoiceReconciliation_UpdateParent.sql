CREATE PROCEDURE qryMMSInvoiceReconciliation_UpdateParent(IN orderNumbers TEXT, IN parentReconcililationID BIGINT)
UPDATE InvoiceReconciliation r SET r.ParentInvoiceReconciliationID = parentReconcililationID
WHERE FIND_IN_SET(r.OrderNumber, REPLACE(orderNumbers, ' ', '')) > 0 AND r.InvoiceReconciliationID <> parentReconcililationID;
