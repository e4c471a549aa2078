CREATE PROCEDURE qryMMSInvoiceReconciliation_SelectInvoiceByDuplicateCriteriaCount(IN vendorID BIGINT, IN entityID BIGINT, IN invoiceNumber VARCHAR(50), IN invoiceDate DATETIME, IN totalAmountGross DECIMAL(19,4), IN totalAmountNet DECIMAL(19,4))
SELECT CAST(COUNT(*) AS SIGNED INT) FROM InvoiceReconciliation r
WHERE r.VendorID = vendorID AND r.EntityID = entityID AND r.InvoiceNumber = invoiceNumber AND r.InvoiceDate = invoiceDate AND r.TotalAmountGross = totalAmountGross AND r.TotalAmountNet = totalAmountNet;
