CREATE PROCEDURE qryMMSEntityLocationItem_ListForTravelPath(IN entityD BIGINT, IN locationID BIGINT, IN orderBy TINYINT UNSIGNED, IN countType BIGINT, IN isNew TINYINT UNSIGNED)
-- The store location's items in their travel path (orderBy 1: by description, 2: by code); countType 0 takes every count type,
-- isNew 1 only the items new to the count locations.
SELECT l.EntityLocationItemID, l.EntityLocationID, l.ItemID, l.TravelPath, i.ItemCode, i.Description, i.CountType, e.NewItemForCountLocation
FROM EntityLocationItem l
JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID
JOIN Item i ON i.ItemID = l.ItemID
LEFT JOIN EntityItem e ON e.EntityID = el.EntityID AND e.ItemID = l.ItemID
WHERE el.EntityID = entityD AND l.EntityLocationID = locationID
  AND (countType = 0 OR i.CountType = countType)
  AND (isNew = 0 OR COALESCE(e.NewItemForCountLocation, FALSE))
ORDER BY CASE orderBy WHEN 1 THEN i.Description WHEN 2 THEN i.ItemCode ELSE '' END, l.TravelPath, l.EntityLocationItemID;
