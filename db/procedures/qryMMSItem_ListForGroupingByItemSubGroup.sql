CREATE PROCEDURE qryMMSItem_ListForGroupingByItemSubGroup()
-- Every item, by item sub-group
SELECT s.ItemSubGroupID, s.ItemSubGroup, i.ItemID, i.ItemCode, i.Description FROM Item i JOIN ItemSubGroup s ON s.ItemSubGroupID = i.ItemSubGroupID
ORDER BY s.ItemSubGroup, i.Description, i.ItemID;
