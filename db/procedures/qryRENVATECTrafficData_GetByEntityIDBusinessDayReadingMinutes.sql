CREATE PROCEDURE qryRENVATECTrafficData_GetByEntityIDBusinessDayReadingMinutes(IN entityID BIGINT, IN businessDay DATETIME, IN readingMinutes INT)
SELECT t.EntityID, t.BusinessDay, t.ReadingMinutes, t.TrafficCount FROM TrafficData t
WHERE t.EntityID = entityID AND t.BusinessDay = DATE(businessDay) AND t.ReadingMinutes = readingMinutes;
