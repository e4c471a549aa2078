CREATE PROCEDURE EntityDailyStockBalance_SelectAllStores()
SELECT * FROM EntityDailyStockBalance ORDER BY EntityID;
