CREATE PROCEDURE qryMMSItem_ListAllItems()
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i ORDER BY i.ItemCode;
