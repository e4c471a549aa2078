CREATE PROCEDURE qryRENVATECVendorGenericItem_Delete(IN vendorItemId BIGINT, IN genericVendorItemId BIGINT)
DELETE FROM VendorGenericItem WHERE VendorGenericItem.VendorItemId = vendorItemId AND VendorGenericItem.GenericVendorItemId = genericVendorItemId;
