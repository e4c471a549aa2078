DROP PROCEDURE IF EXISTS qryMMSEntityLocation_GetByEntityLocation;
CREATE PROCEDURE qryMMSEntityLocation_GetByEntityLocation(IN entityID BIGINT, IN location VARCHAR(50))
SELECT l.EntityLocationID, l.EntityID, l.LocationType FROM EntityLocation l WHERE l.EntityID = entityID AND l.LocationType = location;
