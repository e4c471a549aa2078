CREATE PROCEDURE qryMMSEntityLocationItem_CloneByLocationID(IN entityID BIGINT, IN sourceEntityLocationID BIGINT, IN destinationEntityLocationID BIGINT)
-- The store's source location's items, in their travel path, copied to its destination location.
INSERT INTO EntityLocationItem (EntityLocationID, ItemID, TravelPath)
SELECT d.EntityLocationID, l.ItemID, l.TravelPath
FROM EntityLocationItem l JOIN EntityLocation s ON s.EntityLocationID = l.EntityLocationID
JOIN EntityLocation d ON d.EntityLocationID = destinationEntityLocationID AND d.EntityID = entityID
WHERE l.EntityLocationID = sourceEntityLocationID AND s.EntityID = entityID;
