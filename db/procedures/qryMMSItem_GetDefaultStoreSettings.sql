CREATE PROCEDURE qryMMSItem_GetDefaultStoreSettings(IN itemID BIGINT, IN entityID BIGINT)
-- Store 0: the item's settings for its stores; a store: that store's own settings of the item.
SELECT d.* FROM ItemDefaultStoreSettings d WHERE d.ItemID = itemID AND entityID = 0
UNION ALL
SELECT e.ItemID, e.InventoryUnitCost, e.PurchaseUnit, e.EasyOrderFlag, e.StockTakeUnit1, NULL, NULL, e.CountTypeDefault, e.InUse, e.PerformStockCount, e.Waste, e.ReportingUnitID,
  e.TaxableFlag, e.Transferable, e.OrderCategoryID, FALSE, NULL, NULL, e.ReceiveUnitID, NULL, e.TaxCodeID, e.TaxEffectiveFromDate, e.TaxDiscontinueFrom, NULL,
  e.DisableCountStkUnit1, e.DisableCountStkUnit2, e.DisableCountStkInvUnit, e.DisableCountStkUnit4, e.CanSample, e.UPTAutoCalc, e.SafetyStockAutoCalc, NULL, NULL, NULL, NULL
FROM EntityItem e WHERE e.ItemID = itemID AND e.EntityID = entityID AND entityID <> 0;
