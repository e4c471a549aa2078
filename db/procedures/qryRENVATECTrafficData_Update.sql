CREATE PROCEDURE qryRENVATECTrafficData_Update(IN entityID BIGINT, IN businessDay DATETIME, IN readingMinutes INT, IN trafficCount INT)
UPDATE TrafficData t SET t.TrafficCount = trafficCount WHERE t.EntityID = entityID AND t.BusinessDay = DATE(businessDay) AND t.ReadingMinutes = readingMinutes;
