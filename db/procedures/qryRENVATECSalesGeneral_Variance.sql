CREATE PROCEDURE qryRENVATECSalesGeneral_Variance(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- each week's sales that were not sold at full price: waste, discounts, compliments and free items
SELECT g.StartDate, g.EndDate, g.Sales_Excl_GST, g.Waste, g.Discounts, g.Compliments, g.Free, g.Waste + g.Discounts + g.Compliments + g.Free AS Variance
FROM TransactionSalesGeneral g WHERE g.EntityID = entityID AND g.StartDate >= startDate AND g.EndDate <= endDate ORDER BY g.StartDate;
