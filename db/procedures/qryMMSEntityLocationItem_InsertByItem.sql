CREATE PROCEDURE qryMMSEntityLocationItem_InsertByItem(IN itemID BIGINT, IN defaultValueAppName VARCHAR(50))
-- The item goes at the end of the travel path of the location of the type named (SystemDefault or SystemNewItem) at each store that keeps it, where it is not yet.
INSERT INTO EntityLocationItem (EntityLocationID, ItemID, TravelPath)
SELECT el.EntityLocationID, itemID, (SELECT COALESCE(MAX(x.TravelPath) + 1, 0) FROM EntityLocationItem x WHERE x.EntityLocationID = el.EntityLocationID)
FROM EntityLocation el JOIN EntityItem e ON e.EntityID = el.EntityID AND e.ItemID = itemID
WHERE el.LocationType = defaultValueAppName
  AND NOT EXISTS (SELECT 1 FROM EntityLocationItem l WHERE l.EntityLocationID = el.EntityLocationID AND l.ItemID = itemID);
