CREATE PROCEDURE qryMMSInvoiceReconciliation_SelectNotMatched(IN vendorID BIGINT, IN entityList TEXT, IN startDate DATETIME, IN endDate DATETIME)
SELECT r.InvoiceReconciliationID, r.InvoiceDate, r.OrderNumber, r.ConsolidatedInvoiceNumber, r.InvoiceNumber, r.VendorCode, r.VendorID, r.EntityID, r.StoreNumber, r.TotalAmountNet, r.TotalAmountTax, r.TotalAmountGross,
  r.IsMatched, r.InvoiceComments, r.DueDate, r.IsExternal, r.CreateDate, r.AccountsLinkID, r.ExpectedAmountGross, r.ExpectedAmountTax, r.ParentInvoiceReconciliationID, r.IsParent, v.VendorName, e.Entity AS EntityName
FROM InvoiceReconciliation r LEFT JOIN Vendor v ON v.VendorID = r.VendorID LEFT JOIN Entity e ON e.EntityID = r.EntityID
WHERE r.IsMatched = 0 AND r.VendorID = vendorID AND FIND_IN_SET(r.EntityID, REPLACE(entityList, ' ', '')) > 0 AND r.InvoiceDate BETWEEN startDate AND endDate
ORDER BY r.InvoiceDate, r.InvoiceReconciliationID;
