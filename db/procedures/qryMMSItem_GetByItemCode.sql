CREATE PROCEDURE qryMMSItem_GetByItemCode(IN itemCode VARCHAR(50))
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.ItemCode = itemCode ORDER BY i.ItemID;
