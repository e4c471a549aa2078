CREATE PROCEDURE GetDailyDashboardDMReportData(IN idList TEXT, IN tradingDate DATETIME)
-- the district manager's stores (ids separated by commas) for the day, as GetDailyDashboardByStoreReportData gives them
CALL GetDailyDashboardByStoreReportData(CONCAT('&[', REPLACE(idList, ',', '],&['), ']'), tradingDate);
