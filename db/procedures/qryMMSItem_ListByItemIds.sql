CREATE PROCEDURE qryMMSItem_ListByItemIds(IN itemIds TEXT)
-- The items of a comma-separated list of ids.
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE FIND_IN_SET(i.ItemID, REPLACE(itemIds, ' ', '')) ORDER BY i.ItemID;
