CREATE PROCEDURE qryRENVATECSystem_TheoreticalGPByItemStore_ByDate_PerEntity(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- each item's sales of the store's trading days, at the store's cost of the item else its standard cost
SELECT t.EntityID, t.SalesItemID, si.ItemCode, si.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS Sales,
  SUM(t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost)) AS TheoreticalCost,
  SUM(t.Sales_Excl_GST) - SUM(t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost)) AS TheoreticalGP
FROM TransactionSalesItem t LEFT JOIN SalesItem si ON si.SalesItemID = t.SalesItemID LEFT JOIN EntitySalesItem es ON es.EntityID = t.EntityID AND es.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN startDate AND endDate
GROUP BY t.EntityID, t.SalesItemID, si.ItemCode, si.Description ORDER BY si.ItemCode;
