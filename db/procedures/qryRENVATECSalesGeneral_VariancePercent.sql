CREATE PROCEDURE qryRENVATECSalesGeneral_VariancePercent(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the week's variance lines as a percentage of its sales excluding tax
SELECT g.StartDate, g.EndDate, g.Sales_Excl_GST,
  100 * g.Waste / NULLIF(g.Sales_Excl_GST, 0) AS Waste, 100 * g.Discounts / NULLIF(g.Sales_Excl_GST, 0) AS Discounts,
  100 * g.Compliments / NULLIF(g.Sales_Excl_GST, 0) AS Compliments, 100 * g.Free / NULLIF(g.Sales_Excl_GST, 0) AS Free,
  100 * (g.Waste + g.Discounts + g.Compliments + g.Free) / NULLIF(g.Sales_Excl_GST, 0) AS Variance
FROM TransactionSalesGeneral g WHERE g.EntityID = entityID AND g.StartDate >= startDate AND g.EndDate <= endDate ORDER BY g.StartDate;
