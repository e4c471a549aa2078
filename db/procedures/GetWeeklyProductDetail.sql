CREATE PROCEDURE GetWeeklyProductDetail(IN entityID BIGINT, IN endDate DATETIME)
-- the store's product mix of the seven days to endDate
CALL ProductMixByEntityByDate(entityID, DATE(endDate) - INTERVAL 6 DAY, endDate);
