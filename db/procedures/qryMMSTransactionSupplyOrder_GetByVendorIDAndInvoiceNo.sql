CREATE PROCEDURE qryMMSTransactionSupplyOrder_GetByVendorIDAndInvoiceNo(IN vendorId VARCHAR(50), IN invoiceNumber VARCHAR(50))
SELECT o.* FROM TransactionSupplyOrder o WHERE o.sVendor_cd = vendorId AND o.InvoiceNumber = invoiceNumber;
