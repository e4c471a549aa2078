CREATE PROCEDURE qryMMSItem_ListLinkedRecipeItems()
-- The BOM items that sales items are linked to.
SELECT DISTINCT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i JOIN SalesItem s ON s.InventoryLinkID = i.ItemID WHERE i.ItemType = 'BOM' ORDER BY i.ItemID;
