CREATE PROCEDURE qryMMSSalesItem_GetByID(IN salesItemId BIGINT)
SELECT * FROM SalesItem WHERE SalesItem.SalesItemID = salesItemId;
