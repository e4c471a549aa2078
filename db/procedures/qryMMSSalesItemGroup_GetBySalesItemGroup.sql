CREATE PROCEDURE qryMMSSalesItemGroup_GetBySalesItemGroup(IN salesItemGroup VARCHAR(50))
SELECT * FROM SalesItemGroup g WHERE g.SalesItemGroup = salesItemGroup;
