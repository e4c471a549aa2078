CREATE PROCEDURE GetWeeklyProductDetailGrossSales(IN entityID BIGINT, IN endDate DATETIME)
-- the week's product detail by category, whose GrossSales are the sales including tax
CALL GetWeeklyProductDetail(entityID, endDate);
