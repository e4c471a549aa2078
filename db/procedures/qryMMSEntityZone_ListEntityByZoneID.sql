CREATE PROCEDURE qryMMSEntityZone_ListEntityByZoneID(IN zoneID INT, IN userID BIGINT, IN displayStoresOfAllStatus BOOLEAN, IN entityTypeID INT)
SELECT ez.ZoneID, ez.EntityID, e.Entity, e.StoreNumber FROM EntityZone ez LEFT JOIN Entity e ON e.EntityID = ez.EntityID
WHERE ez.ZoneID = zoneID
  AND (IFNULL(userID, 0) <= 0 OR EXISTS (SELECT 1 FROM EntityUser u WHERE u.UserID = userID AND u.EntityID = ez.EntityID))
  AND (displayStoresOfAllStatus OR IFNULL(e.Status, 2) NOT IN (3, 4)) -- closed and archived stores only when all are asked for
  AND (IFNULL(entityTypeID, 0) = 0 OR e.EntityTypeID = entityTypeID)
ORDER BY ez.EntityID;
