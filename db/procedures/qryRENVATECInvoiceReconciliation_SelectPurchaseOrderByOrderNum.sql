CREATE PROCEDURE qryRENVATECInvoiceReconciliation_SelectPurchaseOrderByOrderNum(IN orderNumber BIGINT)
SELECT o.iTransaction_num AS OrderNumber, o.InvoiceNumber, o.OrderNote AS Comment, v.VendorID, o.EntityID, v.VendorName
FROM TransactionSupplyOrder o JOIN Vendor v ON v.VendorID = o.sVendor_cd WHERE o.iTransaction_num = orderNumber;
