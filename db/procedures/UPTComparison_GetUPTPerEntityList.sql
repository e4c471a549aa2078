-- each week of the fiscal month: the store's usage of each listed item (ids, comma-separated), its net sales and the units used per thousand of sales
CREATE PROCEDURE UPTComparison_GetUPTPerEntityList(IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN month INT, IN itemList TEXT)
SELECT w.EntityID, w.PeriodNo, w.iPeriodBegin_dt AS WeekStart, i.ItemID, i.ItemCode, i.Description,
  IFNULL((SELECT -SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = w.EntityID AND t.ItemID = i.ItemID AND t.TransactionType IN ('Sale', 'ProductionUse')
    AND t.TransactionTime >= w.iPeriodBegin_dt AND t.TransactionTime < w.iPeriodEnd_dt + INTERVAL 1 DAY), 0) AS `Usage`,
  w.NetSales, ROUND(1000 * IFNULL((SELECT -SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = w.EntityID AND t.ItemID = i.ItemID AND t.TransactionType IN ('Sale', 'ProductionUse')
    AND t.TransactionTime >= w.iPeriodBegin_dt AND t.TransactionTime < w.iPeriodEnd_dt + INTERVAL 1 DAY), 0) / NULLIF(w.NetSales, 0), 4) AS UPT
FROM (SELECT entityId AS EntityID, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt,
        IFNULL((SELECT SUM(s.NetSales) FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= p.iPeriodBegin_dt AND s.TransactionDate < p.iPeriodEnd_dt + INTERVAL 1 DAY), 0) AS NetSales
      FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = month) w
JOIN Item i ON FIND_IN_SET(i.ItemID, itemList)
ORDER BY w.PeriodNo, i.ItemCode;
