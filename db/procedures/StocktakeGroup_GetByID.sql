CREATE PROCEDURE StocktakeGroup_GetByID(IN id BIGINT)
SELECT g.* FROM StocktakeGroup g WHERE g.StocktakeGroupID = id;
