CREATE PROCEDURE qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDStockTakeGroupID(IN entityD BIGINT, IN locationID BIGINT, IN stockTakeGroupID BIGINT)
SELECT l.EntityLocationItemID, l.EntityLocationID, l.ItemID, l.TravelPath, i.ItemCode, i.Description, i.StocktakeGroupID
FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID JOIN Item i ON i.ItemID = l.ItemID
WHERE el.EntityID = entityD AND l.EntityLocationID = locationID AND i.StocktakeGroupID = stockTakeGroupID
ORDER BY l.TravelPath, l.EntityLocationItemID;
