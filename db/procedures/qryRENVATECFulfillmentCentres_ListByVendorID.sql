CREATE PROCEDURE qryRENVATECFulfillmentCentres_ListByVendorID(IN vendorID BIGINT)
-- The fulfillment centres that supply as the vendor
SELECT c.*, e.Entity FROM FulfillmentCentre c LEFT JOIN Entity e ON e.EntityID = c.EntityID WHERE c.VendorID = vendorID ORDER BY c.FulfillmentCentreID;
