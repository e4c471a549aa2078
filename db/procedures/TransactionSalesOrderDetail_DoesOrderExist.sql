CREATE PROCEDURE TransactionSalesOrderDetail_DoesOrderExist(IN sReference VARCHAR(50), IN entityId BIGINT, IN vendorId BIGINT)
-- Whether the store has an order from the vendor under that reference
SELECT EXISTS (SELECT 1 FROM TransactionSalesOrder o WHERE o.sYourReference = sReference AND o.EntityID = entityId AND o.VendorID = vendorId);
