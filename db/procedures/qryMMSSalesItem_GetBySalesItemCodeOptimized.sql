CREATE PROCEDURE qryMMSSalesItem_GetBySalesItemCodeOptimized(IN salesItemCode VARCHAR(50))
SELECT * FROM SalesItem WHERE SalesItem.ItemCode = salesItemCode;
