CREATE PROCEDURE qryMMSEntityLocationItem_ListByEntityID(IN entityID BIGINT)
SELECT l.*, el.EntityID FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID
WHERE el.EntityID = entityID ORDER BY l.EntityLocationID, l.TravelPath;
