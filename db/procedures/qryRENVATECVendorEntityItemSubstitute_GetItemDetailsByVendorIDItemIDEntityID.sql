CREATE PROCEDURE qryRENVATECVendorEntityItemSubstitute_GetItemDetailsByVendorIDItemIDEntityID(IN itemID BIGINT, IN vendorID BIGINT, IN entityID BIGINT)
-- The substitutes of the store's vendor item of the vendor and item, in their priority: each substitute vendor item with its item's code and description
SELECT s.VendorEntityItemSubstituteID, s.VendorEntityItemID, s.Priority, sub.VendorEntityItemID AS SubstituteVendorEntityItemID, sub.VendorID, sub.EntityID, sub.ItemID, sub.VendorCode,
  sub.VendorDescription, sub.PurchaseUnit, sub.PurchasePrice, i.ItemCode, i.Description
FROM VendorEntityItem v JOIN VendorEntityItemSubstitute s ON s.VendorEntityItemID = v.VendorEntityItemID
JOIN VendorEntityItem sub ON sub.VendorEntityItemID = s.SubstituteVendorEntityItemID JOIN Item i ON i.ItemID = sub.ItemID
WHERE v.ItemID = itemID AND v.VendorID = vendorID AND v.EntityID = entityID
ORDER BY s.Priority, s.VendorEntityItemSubstituteID;
