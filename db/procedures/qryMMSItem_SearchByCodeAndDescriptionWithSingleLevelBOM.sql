CREATE PROCEDURE qryMMSItem_SearchByCodeAndDescriptionWithSingleLevelBOM(IN searchText VARCHAR(255), IN inventoryUpdateMethod VARCHAR(20))
-- Items that are not BOMs, and BOMs of the update method given that have no BOM among their lines.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemType
FROM Item i
WHERE (i.ItemCode LIKE CONCAT('%', searchText, '%') OR i.Description LIKE CONCAT('%', searchText, '%'))
  AND (COALESCE(i.ItemType, '') <> 'BOM' OR (i.InventoryUpdateMethod = inventoryUpdateMethod
       AND NOT EXISTS (SELECT 1 FROM ItemBOM l JOIN Item c ON c.ItemID = l.ItemID WHERE l.BOMID = i.ItemID AND c.ItemType = 'BOM')))
ORDER BY i.ItemCode;
