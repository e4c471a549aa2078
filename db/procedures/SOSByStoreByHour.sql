CREATE PROCEDURE SOSByStoreByHour(IN entityID BIGINT, IN tradingDate DATETIME)
-- the store's service events of the day, hour by hour
SELECT HOUR(t.ServiceTime) AS TradingHour, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime FROM TransactionServiceTime t
WHERE t.EntityID = entityID AND t.ServiceTime >= DATE(tradingDate) AND t.ServiceTime < DATE(tradingDate) + INTERVAL 1 DAY
GROUP BY TradingHour, t.ServiceEvent ORDER BY TradingHour, t.ServiceEvent;
