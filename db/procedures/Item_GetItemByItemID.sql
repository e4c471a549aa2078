CREATE PROCEDURE Item_GetItemByItemID(IN itemID BIGINT)
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.ItemID = itemID;
