CREATE PROCEDURE qryMMSItem_CheckIfItemLinkedToSalesItem(IN itemID BIGINT)
SELECT COUNT(*) FROM SalesItem s WHERE s.InventoryLinkID = itemID;
