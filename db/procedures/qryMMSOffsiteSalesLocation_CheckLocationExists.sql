CREATE PROCEDURE qryMMSOffsiteSalesLocation_CheckLocationExists(IN locationId BIGINT, IN entityId BIGINT)
SELECT COUNT(*) FROM OffsiteSalesLocation l WHERE l.OffsiteSalesLocationID = locationId AND l.EntityID = entityId;
