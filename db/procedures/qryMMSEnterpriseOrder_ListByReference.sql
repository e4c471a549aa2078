CREATE PROCEDURE qryMMSEnterpriseOrder_ListByReference(IN orderReference VARCHAR(100), IN vendorId BIGINT)
SELECT e.* FROM EnterpriseOrder e WHERE e.OrderReference = orderReference AND (vendorId = 0 OR e.VendorID = vendorId) ORDER BY e.EnterpriseOrderID;
