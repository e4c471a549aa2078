CREATE PROCEDURE qryMMSItem_ListBomByGroup(IN itemGroupID BIGINT)
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.ItemGroupID = itemGroupID AND i.ItemType = 'BOM' ORDER BY i.Description;
