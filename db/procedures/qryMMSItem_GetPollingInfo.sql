CREATE PROCEDURE qryMMSItem_GetPollingInfo(IN itemID BIGINT)
SELECT i.* FROM Item i WHERE i.ItemID = itemID;
