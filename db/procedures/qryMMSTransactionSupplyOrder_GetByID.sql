CREATE PROCEDURE qryMMSTransactionSupplyOrder_GetByID(IN transactionSupplyOrderId BIGINT)
SELECT o.*, v.VendorName AS sVendor_nm FROM TransactionSupplyOrder o LEFT JOIN Vendor v ON v.VendorID = o.sVendor_cd
WHERE o.iTransaction_num = transactionSupplyOrderId;
