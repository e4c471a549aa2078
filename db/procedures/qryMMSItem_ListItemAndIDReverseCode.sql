CREATE PROCEDURE qryMMSItem_ListItemAndIDReverseCode()
SELECT i.ItemID, CONCAT(i.Description, ' - ', i.ItemCode) AS Item FROM Item i ORDER BY i.Description;
