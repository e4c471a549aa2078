CREATE PROCEDURE qryMMSSalesItemDept_ListAll()
SELECT * FROM SalesItemDept ORDER BY SortCode, SalesItemDept;
