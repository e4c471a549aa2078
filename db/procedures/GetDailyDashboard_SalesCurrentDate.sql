CREATE PROCEDURE GetDailyDashboard_SalesCurrentDate(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's day as GetDailyDashboardByStoreReportData gives it
CALL GetDailyDashboardByStoreReportData(CONCAT('&[', entityID, ']'), reportDate);
