CREATE PROCEDURE qryMMSItem_ListItemAndID()
SELECT i.ItemID, CONCAT(i.ItemCode, ' - ', i.Description) AS Item FROM Item i ORDER BY i.ItemCode;
