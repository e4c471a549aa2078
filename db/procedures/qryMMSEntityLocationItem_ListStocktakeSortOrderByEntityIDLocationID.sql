CREATE PROCEDURE qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationID(IN entityD BIGINT, IN locationID BIGINT)
SELECT l.EntityLocationItemID, l.EntityLocationID, l.ItemID, l.TravelPath, i.ItemCode, i.Description
FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID JOIN Item i ON i.ItemID = l.ItemID
WHERE el.EntityID = entityD AND l.EntityLocationID = locationID
ORDER BY l.TravelPath, l.EntityLocationItemID;
