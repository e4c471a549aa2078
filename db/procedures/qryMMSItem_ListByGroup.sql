CREATE PROCEDURE qryMMSItem_ListByGroup(IN groupID BIGINT)
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.ItemGroupID = groupID ORDER BY i.Description;
