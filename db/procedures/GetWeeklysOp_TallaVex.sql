CREATE PROCEDURE GetWeeklysOp_TallaVex(INOUT entityIDs TEXT, IN endDate DATETIME, IN days INT, IN minimumSalesPercentage DOUBLE)
-- the days from endDate back days days, over the listed stores that traded on at least minimumSalesPercentage of them
CALL GetWeeklysOpDays_TallaVex(entityIDs, DATE(endDate) - INTERVAL days DAY, endDate, minimumSalesPercentage);
