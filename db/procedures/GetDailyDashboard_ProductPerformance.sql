CREATE PROCEDURE GetDailyDashboard_ProductPerformance(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's sales items of the day, best sellers first
CALL ProductMixByEntityByDate(entityID, reportDate, reportDate);
