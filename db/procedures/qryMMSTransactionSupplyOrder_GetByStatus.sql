CREATE PROCEDURE qryMMSTransactionSupplyOrder_GetByStatus(IN entityId BIGINT, IN supplierId VARCHAR(50), IN holdStatus VARCHAR(20))
SELECT o.iTransaction_num FROM TransactionSupplyOrder o
WHERE o.EntityID = entityId AND o.sVendor_cd = supplierId AND o.sStatus = holdStatus ORDER BY o.iTransaction_num LIMIT 1;
