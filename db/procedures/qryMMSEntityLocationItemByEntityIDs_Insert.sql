CREATE PROCEDURE qryMMSEntityLocationItemByEntityIDs_Insert(IN itemIDs TEXT, IN entityIDs TEXT)
-- Each item (a comma-separated list) goes to the default location of each store listed that lacks it there, at the end of its travel path.
INSERT INTO EntityLocationItem (EntityLocationID, ItemID, TravelPath)
SELECT el.EntityLocationID, i.ItemID,
  (SELECT COALESCE(MAX(x.TravelPath) + 1, 0) FROM EntityLocationItem x WHERE x.EntityLocationID = el.EntityLocationID)
FROM EntityLocation el
JOIN JSON_TABLE(CONCAT('[', itemIDs, ']'), '$[*]' COLUMNS (ItemID BIGINT PATH '$')) AS i
WHERE el.LocationType = 'SystemDefault' AND FIND_IN_SET(el.EntityID, entityIDs)
  AND NOT EXISTS (SELECT 1 FROM EntityLocationItem l WHERE l.EntityLocationID = el.EntityLocationID AND l.ItemID = i.ItemID);
