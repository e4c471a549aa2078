CREATE PROCEDURE qryMMSItem_ListForPriceListByEntity(IN entityID BIGINT)
-- The store's price of each item from each vendor that supplies it there.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, v.VendorID, d.VendorName, v.VendorCode, v.PurchaseUnit, v.PurchasePrice
FROM VendorEntityItem v JOIN Item i ON i.ItemID = v.ItemID JOIN Vendor d ON d.VendorID = v.VendorID
WHERE v.EntityID = entityID
ORDER BY i.ItemCode, d.VendorName;
