-- the store's items on hand at the close of the business day, with their value at the item's cost
CREATE PROCEDURE qryMMSReportData_InventoryExport_Arts(IN entityID BIGINT, IN businessDay DATETIME)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, b.ClosingQty, i.InventoryUnitCost, b.ClosingQty * i.InventoryUnitCost AS ClosingValue
FROM DailyStockBalance b JOIN Item i ON i.ItemID = b.ItemID
WHERE b.EntityID = entityID AND b.BusinessDay = businessDay ORDER BY i.ItemCode;
