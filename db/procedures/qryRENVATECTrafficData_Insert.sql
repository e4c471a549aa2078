CREATE PROCEDURE qryRENVATECTrafficData_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN readingMinutes INT, IN trafficCount INT)
INSERT INTO TrafficData (EntityID, BusinessDay, ReadingMinutes, TrafficCount) VALUES (entityID, DATE(businessDay), readingMinutes, trafficCount);
