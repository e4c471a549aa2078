CREATE PROCEDURE GetRollingThreeDayFoodInclTax(IN entityID BIGINT, IN tradingDate DATETIME)
CALL GetRollingThreeDayFoodSales(entityID, tradingDate, TRUE);
