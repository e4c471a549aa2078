CREATE PROCEDURE qryMMSItem_ListForDailyStockTask()
-- The stock-taken items that the daily stock balance task keeps
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit FROM Item i WHERE i.PerformStockTake = 1 ORDER BY i.ItemID;
