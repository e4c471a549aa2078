CREATE PROCEDURE qryMMSEntityLocationItem_UpdateIncreaseTravelPath(IN entityLocationID BIGINT, IN travelPath INT)
-- Makes room at the travel path given: the location's items from it on move one place along.
UPDATE EntityLocationItem l SET l.TravelPath = l.TravelPath + 1 WHERE l.EntityLocationID = entityLocationID AND l.TravelPath >= travelPath;
