CREATE PROCEDURE qryMMSStocktakeGroup_FindItemAny(IN `group` VARCHAR(100), IN id BIGINT)
-- Other groups whose name holds the text: the group given is left out.
SELECT g.* FROM StocktakeGroup g WHERE g.StocktakeGroup LIKE CONCAT('%', `group`, '%') AND g.StocktakeGroupID <> id ORDER BY g.StocktakeGroup;
