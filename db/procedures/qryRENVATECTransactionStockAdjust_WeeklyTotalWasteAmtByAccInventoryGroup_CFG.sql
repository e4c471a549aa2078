CREATE PROCEDURE qryRENVATECTransactionStockAdjust_WeeklyTotalWasteAmtByAccInventoryGroup_CFG(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN weekNo INT)
-- The store's waste (spoilage adjustments) of the fiscal year's week (week 1 starts on the year's first business calendar day), totalled by the items' inventory group
SELECT g.ItemGroupID, g.ItemGroup, IFNULL(SUM(a.StockAdjust_amt), 0) AS WasteAmount, IFNULL(SUM(a.StockAdjust_qty), 0) AS WasteQty
FROM TransactionStockAdjust a JOIN Item i ON i.ItemID = a.ItemID LEFT JOIN ItemGroup g ON g.ItemGroupID = i.ItemGroupID
WHERE a.EntityID = entityID AND a.FiscalYear = fiscalYear AND a.AdjustType = 'TRX_SPOILAGE_TYPE'
  AND FLOOR(DATEDIFF(a.ApplyDate, (SELECT MIN(d.CalendarDay) FROM BusinessCalendarDay d WHERE d.sFiscalYear = fiscalYear)) / 7) + 1 = weekNo
GROUP BY g.ItemGroupID, g.ItemGroup ORDER BY g.ItemGroup, g.ItemGroupID;
