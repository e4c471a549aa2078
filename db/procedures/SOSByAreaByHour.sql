CREATE PROCEDURE SOSByAreaByHour(IN country VARCHAR(100), IN territory VARCHAR(100), IN area VARCHAR(100), IN tradingDate DATETIME)
-- service events of the day at the stores of the area (the stores' owner entity) in the territory (the area's owner) and country, hour by hour
SELECT HOUR(t.ServiceTime) AS TradingHour, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM TransactionServiceTime t JOIN Entity e ON e.EntityID = t.EntityID JOIN Entity a ON a.EntityID = e.OwnerEntityID JOIN Entity r ON r.EntityID = a.OwnerEntityID
WHERE e.CountryCode = country AND r.Entity = territory AND a.Entity = area AND t.ServiceTime >= DATE(tradingDate) AND t.ServiceTime < DATE(tradingDate) + INTERVAL 1 DAY
GROUP BY TradingHour, t.ServiceEvent ORDER BY TradingHour, t.ServiceEvent;
