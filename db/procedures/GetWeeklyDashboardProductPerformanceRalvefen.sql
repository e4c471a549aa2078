CREATE PROCEDURE GetWeeklyDashboardProductPerformanceRalvefen(IN entityID BIGINT, IN endDate DATETIME)
-- the store's sales items of the seven days to endDate, best sellers first
CALL ProductMixByEntityByDate(entityID, DATE(endDate) - INTERVAL 6 DAY, endDate);
