CREATE PROCEDURE SalesItemPackSize_ListAll()
SELECT * FROM SalesItemPackSize ORDER BY SalesItemPackSize;
