CREATE PROCEDURE qryMMSItem_GetByItemID(IN itemID BIGINT)
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.ItemID = itemID;
