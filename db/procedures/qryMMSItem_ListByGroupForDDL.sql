CREATE PROCEDURE qryMMSItem_ListByGroupForDDL(IN groupID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description, CONCAT(i.ItemCode, ' - ', i.Description) AS DisplayText FROM Item i WHERE i.ItemGroupID = groupID ORDER BY i.Description;
