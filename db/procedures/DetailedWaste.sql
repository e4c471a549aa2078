CREATE PROCEDURE DetailedWaste(IN fiscalYear VARCHAR(10), IN periodNo INT)
-- every waste recorded in the period, store by store, with its item, quantity and cost
SELECT w.EntityID, e.Entity, w.WasteDate, w.SalesItemID, i.ItemCode, i.Description, w.`Type`, w.Qty, w.WasteCost
FROM TransactionWaste w LEFT JOIN SalesItem i ON i.SalesItemID = w.SalesItemID LEFT JOIN Entity e ON e.EntityID = w.EntityID
WHERE w.FiscalYear = fiscalYear AND w.PeriodNo = periodNo
ORDER BY w.EntityID, w.WasteDate, w.TransactionWasteID;
