CREATE PROCEDURE qryMMSItem_ListForGroupingByItemStocktakeGroup(IN userID BIGINT)
-- Items in use at any store of the user, by stocktake group in its sort order
SELECT s.StocktakeGroupID, s.StocktakeGroup, i.ItemID, i.ItemCode, i.Description FROM Item i JOIN StocktakeGroup s ON s.StocktakeGroupID = i.StocktakeGroupID
WHERE EXISTS (SELECT 1 FROM EntityUser u JOIN EntityItem ei ON ei.EntityID = u.EntityID WHERE u.UserID = userID AND ei.ItemID = i.ItemID AND ei.InUse)
ORDER BY s.SortOrder, s.StocktakeGroup, i.Description, i.ItemID;
