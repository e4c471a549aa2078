CREATE PROCEDURE qryMMSSalesItem_GetBySalesItemCode(IN salesItemCode VARCHAR(50))
SELECT * FROM SalesItem WHERE SalesItem.ItemCode = salesItemCode;
