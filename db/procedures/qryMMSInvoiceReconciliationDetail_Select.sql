CREATE PROCEDURE qryMMSInvoiceReconciliationDetail_Select(IN invoiceReconciliationID BIGINT)
SELECT d.InvoiceReconciliationDetailID, d.InvoiceReconciliationID, d.Quantity, d.UnitPrice, d.ProductID, d.ItemID, d.VendorItemCode, d.TaxTypeCode, d.TaxAmount, d.TaxRate, d.Description
FROM InvoiceReconciliationDetail d WHERE d.InvoiceReconciliationID = invoiceReconciliationID ORDER BY d.InvoiceReconciliationDetailID;
