DELIMITER //
-- Recalculates, for the sales item or for the sales items whose recipe uses (or used) the item, the quantity of each
-- inventory item that one sale takes at each store keeping it (only the one store when given): the recipe's item
-- lines in the item's inventory unit, times the store's yield correction factor.
CREATE PROCEDURE qryMMSSalesItemInventoryItemQuantity_Recalculate(IN salesItemId BIGINT, IN itemId BIGINT, IN entityId BIGINT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS RecalculatedSalesItem;
  CREATE TEMPORARY TABLE RecalculatedSalesItem (SalesItemID BIGINT PRIMARY KEY)
  SELECT r.SalesItemID FROM SalesItemRecipe r WHERE r.SalesItemID = salesItemId OR r.`Type` = 'Item' AND r.TypeID = itemId
  UNION SELECT q.SalesItemID FROM SalesItemInventoryItemQuantity q WHERE q.SalesItemID = salesItemId OR q.ItemID = itemId;
  DELETE q FROM SalesItemInventoryItemQuantity q JOIN RecalculatedSalesItem s ON s.SalesItemID = q.SalesItemID WHERE entityId IS NULL OR q.EntityID = entityId;
  INSERT INTO SalesItemInventoryItemQuantity (SalesItemID, ItemID, EntityID, Quantity)
  SELECT r.SalesItemID, r.TypeID, e.EntityID, SUM(r.SalesUnitAmount * COALESCE(u.fConversionRate, 1) * COALESCE(e.YieldCorrectionFactor, 1))
  FROM RecalculatedSalesItem s JOIN SalesItemRecipe r ON r.SalesItemID = s.SalesItemID AND r.`Type` = 'Item'
  JOIN Item i ON i.ItemID = r.TypeID JOIN EntityItem e ON e.ItemID = r.TypeID AND (entityId IS NULL OR e.EntityID = entityId)
  LEFT JOIN Unit u ON u.sFromUnit_cd = r.SalesUnit AND u.sToUnit_cd = i.InventoryUnit
  GROUP BY r.SalesItemID, r.TypeID, e.EntityID;
  DROP TEMPORARY TABLE RecalculatedSalesItem;
END//
DELIMITER ;
