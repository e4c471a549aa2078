CREATE PROCEDURE qryMMSEntityLocationItem_UpdateLocationByLocation(IN oldEntityLocationID BIGINT, IN newEntityLocationID BIGINT)
UPDATE EntityLocationItem l SET l.EntityLocationID = newEntityLocationID WHERE l.EntityLocationID = oldEntityLocationID;
