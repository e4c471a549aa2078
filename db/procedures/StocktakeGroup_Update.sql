CREATE PROCEDURE StocktakeGroup_Update(IN stocktakeGroup VARCHAR(100), IN sortOrder INT, IN id BIGINT)
UPDATE StocktakeGroup g SET g.StocktakeGroup = stocktakeGroup, g.SortOrder = sortOrder WHERE g.StocktakeGroupID = id;
