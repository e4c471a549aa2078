-- the store's gross profit on its item sales of the dates, and of as many days from oldStartdate
CREATE PROCEDURE qryMMSGPAll_ByStartDateEndDateOldStartDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN oldStartdate DATETIME)
SELECT t.EntityID,
  SUM(IF(t.BusinessDay >= startDate, t.Sales_Excl_GST, 0)) AS Sales,
  SUM(IF(t.BusinessDay >= startDate, t.Sales_Excl_GST - t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost), 0)) AS GP,
  SUM(IF(t.BusinessDay >= startDate, 0, t.Sales_Excl_GST)) AS OldSales,
  SUM(IF(t.BusinessDay >= startDate, 0, t.Sales_Excl_GST - t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost))) AS OldGP
FROM TransactionSalesItem t LEFT JOIN SalesItem si ON si.SalesItemID = t.SalesItemID LEFT JOIN EntitySalesItem es ON es.EntityID = t.EntityID AND es.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND (t.BusinessDay BETWEEN startDate AND endDate OR t.BusinessDay BETWEEN oldStartdate AND oldStartdate + INTERVAL DATEDIFF(endDate, startDate) DAY)
GROUP BY t.EntityID;
