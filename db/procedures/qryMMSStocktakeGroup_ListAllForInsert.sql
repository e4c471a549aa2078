CREATE PROCEDURE qryMMSStocktakeGroup_ListAllForInsert(IN id BIGINT)
-- The stocktake groups in their sort order, the group given left out
SELECT g.* FROM StocktakeGroup g WHERE g.StocktakeGroupID <> id ORDER BY g.SortOrder, g.StocktakeGroup;
