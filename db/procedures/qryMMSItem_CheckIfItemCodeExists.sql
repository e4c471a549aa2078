CREATE PROCEDURE qryMMSItem_CheckIfItemCodeExists(IN itemCode VARCHAR(50))
SELECT EXISTS (SELECT 1 FROM Item i WHERE i.ItemCode = itemCode) AS ItemCodeExists;
