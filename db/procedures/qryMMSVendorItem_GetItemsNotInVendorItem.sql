CREATE PROCEDURE qryMMSVendorItem_GetItemsNotInVendorItem(IN vendorID BIGINT, IN itemGroupId BIGINT, IN showLocalOrderItemOnly BOOLEAN, IN searchText VARCHAR(255))
-- The items of the group (0: any) that the vendor does not supply yet, local order items only when asked, code or description holding the text; as vendor items under the item's code
SELECT vendorID AS VendorID, i.ItemID, i.ItemCode AS VendorCode, i.Description AS VendorDescription, i.PurchaseUnit, IFNULL(i.InventoryUnitCost, 0) AS VendorPrice, i.ItemCode, i.Description
FROM Item i
WHERE (itemGroupId = 0 OR i.ItemGroupID = itemGroupId) AND (NOT showLocalOrderItemOnly OR i.LocalOrderItem IN ('1', 'True'))
  AND (IFNULL(searchText, '') = '' OR i.ItemCode LIKE CONCAT('%', searchText, '%') OR i.Description LIKE CONCAT('%', searchText, '%'))
  AND NOT EXISTS (SELECT 1 FROM VendorItem vi WHERE vi.VendorID = vendorID AND vi.ItemID = i.ItemID)
ORDER BY i.Description, i.ItemID;
