CREATE PROCEDURE qryRENVATECVendorGenericItem_ListByGeneric(IN vendorGenericItemId BIGINT)
SELECT g.VendorGenericItemID, g.VendorItemId, g.GenericVendorItemId FROM VendorGenericItem g WHERE g.GenericVendorItemId = vendorGenericItemId ORDER BY g.VendorItemId;
