CREATE PROCEDURE GetWeeklysOpTrend_TallaVex(INOUT entityIDs TEXT, IN endDate DATETIME, IN days INT)
-- the days of the days weeks to endDate, over the listed stores that traded in them
CALL GetWeeklysOpDays_TallaVex(entityIDs, DATE(endDate) - INTERVAL (7 * days - 1) DAY, endDate, 0);
