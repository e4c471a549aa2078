CREATE PROCEDURE qryMMSItem_ListInventoryUnit(IN itemID BIGINT)
SELECT i.ItemID, i.InventoryUnit FROM Item i WHERE i.ItemID = itemID;
