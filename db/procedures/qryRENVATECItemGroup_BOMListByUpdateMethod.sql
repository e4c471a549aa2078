CREATE PROCEDURE qryRENVATECItemGroup_BOMListByUpdateMethod(IN inventoryUpdateMethod VARCHAR(20))
-- The groups that hold BOMs of the update method.
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM Item i WHERE i.ItemGroupID = g.ItemGroupID AND i.ItemType = 'BOM' AND i.InventoryUpdateMethod = inventoryUpdateMethod)
ORDER BY g.ItemGroup;
