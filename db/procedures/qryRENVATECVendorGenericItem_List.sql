CREATE PROCEDURE qryRENVATECVendorGenericItem_List(IN vendorItemId BIGINT)
SELECT g.VendorGenericItemID, g.VendorItemId, g.GenericVendorItemId FROM VendorGenericItem g WHERE g.VendorItemId = vendorItemId ORDER BY g.GenericVendorItemId;
