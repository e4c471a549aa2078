CREATE PROCEDURE GetRollingThreeDayFood(IN entityID BIGINT, IN tradingDate DATETIME)
CALL GetRollingThreeDayFoodSales(entityID, tradingDate, FALSE);
