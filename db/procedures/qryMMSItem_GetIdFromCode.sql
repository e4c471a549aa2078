CREATE PROCEDURE qryMMSItem_GetIdFromCode(IN itemCode VARCHAR(50))
SELECT COALESCE(MIN(i.ItemID), 0) AS ItemID FROM Item i WHERE i.ItemCode = itemCode;
