CREATE PROCEDURE qryRENVATECSystem_TheoreticalGPByItemStore_ByPeriod_PerEntity(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo BIGINT)
-- each item's sales of the store in the fiscal period, at the store's cost of the item else its standard cost
SELECT t.EntityID, t.SalesItemID, si.ItemCode, si.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS Sales,
  SUM(t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost)) AS TheoreticalCost,
  SUM(t.Sales_Excl_GST) - SUM(t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost)) AS TheoreticalGP
FROM TransactionSalesItem t LEFT JOIN SalesItem si ON si.SalesItemID = t.SalesItemID LEFT JOIN EntitySalesItem es ON es.EntityID = t.EntityID AND es.SalesItemID = t.SalesItemID
JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo AND t.BusinessDay BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
WHERE t.EntityID = entityID
GROUP BY t.EntityID, t.SalesItemID, si.ItemCode, si.Description ORDER BY si.ItemCode;
