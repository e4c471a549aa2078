CREATE PROCEDURE qryMMSInvoiceReconciliation_Select(IN invoiceReconciliationID BIGINT)
SELECT r.InvoiceReconciliationID, r.InvoiceDate, r.OrderNumber, r.ConsolidatedInvoiceNumber, r.InvoiceNumber, r.VendorCode, r.VendorID, r.EntityID, r.StoreNumber, r.TotalAmountNet, r.TotalAmountTax, r.TotalAmountGross,
  r.IsMatched, r.InvoiceComments, r.DueDate, r.IsExternal, r.CreateDate, r.AccountsLinkID, r.ExpectedAmountGross, r.ExpectedAmountTax, r.ParentInvoiceReconciliationID, r.IsParent, v.VendorName, e.Entity AS EntityName
FROM InvoiceReconciliation r LEFT JOIN Vendor v ON v.VendorID = r.VendorID LEFT JOIN Entity e ON e.EntityID = r.EntityID
WHERE r.InvoiceReconciliationID = invoiceReconciliationID;
