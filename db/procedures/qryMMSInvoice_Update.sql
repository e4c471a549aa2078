CREATE PROCEDURE qryMMSInvoice_Update(IN invoiceReconciliationID BIGINT, IN invoiceDate DATETIME, IN invoiceNumber VARCHAR(50), IN entityID BIGINT, IN totalAmountNet DECIMAL(19,4), IN totalAmountTax DECIMAL(19,4),
  IN totalAmountGross DECIMAL(19,4), IN invoiceComments VARCHAR(1000), IN dueDate DATETIME, IN accountsLinkID BIGINT)
UPDATE InvoiceReconciliation i SET i.InvoiceDate = invoiceDate, i.InvoiceNumber = invoiceNumber, i.EntityID = entityID, i.TotalAmountNet = totalAmountNet, i.TotalAmountTax = totalAmountTax,
  i.TotalAmountGross = totalAmountGross, i.InvoiceComments = invoiceComments, i.DueDate = dueDate, i.AccountsLinkID = accountsLinkID
WHERE i.InvoiceReconciliationID = invoiceReconciliationID;
