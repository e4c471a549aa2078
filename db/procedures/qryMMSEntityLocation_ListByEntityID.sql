DROP PROCEDURE IF EXISTS qryMMSEntityLocation_ListByEntityID;
CREATE PROCEDURE qryMMSEntityLocation_ListByEntityID(IN entityID BIGINT)
SELECT l.EntityLocationID, l.EntityID, l.LocationType FROM EntityLocation l WHERE l.EntityID = entityID ORDER BY l.EntityLocationID;
