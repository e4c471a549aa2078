CREATE PROCEDURE qryRENVATECStocktakeGroup_ListByStocktakeGroup(IN stocktakeGroup VARCHAR(100))
SELECT g.* FROM StocktakeGroup g WHERE g.StocktakeGroup = stocktakeGroup ORDER BY g.StocktakeGroupID;
