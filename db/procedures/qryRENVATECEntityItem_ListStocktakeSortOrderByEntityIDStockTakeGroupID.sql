CREATE PROCEDURE qryRENVATECEntityItem_ListStocktakeSortOrderByEntityIDStockTakeGroupID(IN entityID BIGINT, IN stocktakeGroupID BIGINT)
SELECT e.EntityID, e.ItemID, e.StockTakeSortOrder, i.ItemCode, i.Description
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND i.StocktakeGroupID = stocktakeGroupID
ORDER BY e.StockTakeSortOrder, i.Description;
