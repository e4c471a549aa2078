-- each store's sales item linked to a stock item (InventoryLink 'Item') takes the waste flag of that item at the store
CREATE PROCEDURE SalesItem_UpdateWaste()
  UPDATE EntitySalesItem es
  JOIN SalesItem s ON s.SalesItemID = es.SalesItemID AND s.InventoryLink = 'Item'
  JOIN EntityItem ei ON ei.EntityID = es.EntityID AND ei.ItemID = s.InventoryLinkID
  SET es.Waste = IFNULL(ei.Waste, FALSE);
