CREATE PROCEDURE StocktakeGroup_ListAll()
SELECT g.* FROM StocktakeGroup g ORDER BY g.SortOrder, g.StocktakeGroup;
