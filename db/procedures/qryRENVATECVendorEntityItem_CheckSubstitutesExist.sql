CREATE PROCEDURE qryRENVATECVendorEntityItem_CheckSubstitutesExist(IN vendorID BIGINT, IN entityID BIGINT, IN itemID BIGINT)
-- Whether the store's vendor item of the vendor and item has substitutes
SELECT EXISTS (SELECT 1 FROM VendorEntityItem v JOIN VendorEntityItemSubstitute s ON s.VendorEntityItemID = v.VendorEntityItemID
  WHERE v.VendorID = vendorID AND v.EntityID = entityID AND v.ItemID = itemID);
