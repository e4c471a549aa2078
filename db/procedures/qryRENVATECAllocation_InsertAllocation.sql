CREATE PROCEDURE qryRENVATECAllocation_InsertAllocation(IN storeNumber VARCHAR(50), IN entityId BIGINT, IN vendorItemCode VARCHAR(50), IN allocationQuantity DOUBLE, IN allocationFrequency INT, IN allocationStart DATETIME, IN allocationEnd DATETIME)
INSERT INTO Allocation (StoreNumber, EntityID, VendorItemCode, AllocationQuantity, AllocationFrequency, AllocationStart, AllocationEnd)
VALUES (storeNumber, entityId, vendorItemCode, allocationQuantity, allocationFrequency, allocationStart, allocationEnd);
