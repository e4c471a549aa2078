CREATE PROCEDURE qryMMSTransactionSupplyOrder_ListForMobile(IN entityId BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT o.*, v.VendorName AS sVendor_nm FROM TransactionSupplyOrder o LEFT JOIN Vendor v ON v.VendorID = o.sVendor_cd
WHERE o.EntityID = entityId AND o.iEntry_dt >= fromDate AND o.iEntry_dt <= toDate ORDER BY o.iEntry_dt;
