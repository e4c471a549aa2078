-- the stock item that a store's in-use sales item is linked to (InventoryLink 'Item') can be sampled at that store
CREATE PROCEDURE qryRENVATECEntitySalesItem_UpdateSampleItems_QUAREBEX()
  UPDATE EntityItem ei
  JOIN SalesItem s ON s.InventoryLink = 'Item' AND s.InventoryLinkID = ei.ItemID
  JOIN EntitySalesItem es ON es.SalesItemID = s.SalesItemID AND es.EntityID = ei.EntityID AND es.InUse
  SET ei.CanSample = TRUE;
