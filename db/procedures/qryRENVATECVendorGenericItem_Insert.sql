CREATE PROCEDURE qryRENVATECVendorGenericItem_Insert(IN vendorItemId BIGINT, IN genericVendorItemId BIGINT)
-- Links the concrete vendor item to its generic vendor item once.
INSERT INTO VendorGenericItem (VendorItemId, GenericVendorItemId) SELECT vendorItemId, genericVendorItemId FROM DUAL
WHERE NOT EXISTS (SELECT 1 FROM VendorGenericItem g WHERE g.VendorItemId = vendorItemId AND g.GenericVendorItemId = genericVendorItemId);
