CREATE PROCEDURE qryMMSItem_ListByItemCode(IN itemCode VARCHAR(50))
SELECT * FROM Item i WHERE i.ItemCode = itemCode;
