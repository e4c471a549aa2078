CREATE PROCEDURE qryMMSInvoiceReconciliation_Update(IN invoiceReconciliationID BIGINT, IN invoiceDate DATETIME, IN orderNumber VARCHAR(50), IN consolidatedInvoiceNumber VARCHAR(50), IN invoiceNumber VARCHAR(50), IN vendorCode VARCHAR(50), IN vendorID BIGINT, IN entityID BIGINT, IN storeNumber VARCHAR(20),
  IN totalAmountNet DECIMAL(19,4), IN totalAmountTax DECIMAL(19,4), IN totalAmountGross DECIMAL(19,4), IN isMatched INT, IN invoiceComments VARCHAR(1000), IN dueDate DATETIME, IN isExternal BOOLEAN, IN createDate DATETIME,
  IN accountsLinkID BIGINT, IN expectedAmountGross DECIMAL(19,4), IN expectedAmountTax DECIMAL(19,4), IN isParent BOOLEAN)
UPDATE InvoiceReconciliation r SET r.InvoiceDate = invoiceDate, r.OrderNumber = orderNumber, r.ConsolidatedInvoiceNumber = consolidatedInvoiceNumber, r.InvoiceNumber = invoiceNumber, r.VendorCode = vendorCode,
  r.VendorID = vendorID, r.EntityID = entityID, r.StoreNumber = storeNumber, r.TotalAmountNet = totalAmountNet, r.TotalAmountTax = totalAmountTax, r.TotalAmountGross = totalAmountGross, r.IsMatched = isMatched,
  r.InvoiceComments = invoiceComments, r.DueDate = dueDate, r.IsExternal = isExternal, r.CreateDate = createDate, r.AccountsLinkID = accountsLinkID, r.ExpectedAmountGross = expectedAmountGross,
  r.ExpectedAmountTax = expectedAmountTax, r.IsParent = isParent
WHERE r.InvoiceReconciliationID = invoiceReconciliationID;
