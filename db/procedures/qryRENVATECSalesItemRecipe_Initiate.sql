-- a sales item linked to a stock item (InventoryLink 'Item') that has no recipe yet gets that item as its one recipe line, for all zones and service types
CREATE PROCEDURE qryRENVATECSalesItemRecipe_Initiate()
  INSERT INTO SalesItemRecipe (SalesItemID, `Type`, TypeID, TypeDescription, SalesUnit, SalesUnitAmount, ZoneID, ServiceTypeID)
  SELECT s.SalesItemID, 'Item', i.ItemID, i.Description, i.InventoryUnit, 1, -2147483648, 9
  FROM SalesItem s JOIN Item i ON i.ItemID = s.InventoryLinkID
  WHERE s.InventoryLink = 'Item' AND NOT EXISTS (SELECT 1 FROM SalesItemRecipe r WHERE r.SalesItemID = s.SalesItemID);
