-- the sales items in use at the store
CREATE PROCEDURE qryRENVATECEntitySalesItem_ListForProjection(IN entityId BIGINT)
  SELECT s.SalesItemID, s.ItemCode, s.Description FROM EntitySalesItem es JOIN SalesItem s ON s.SalesItemID = es.SalesItemID WHERE es.EntityID = entityId AND es.InUse ORDER BY s.Description, s.SalesItemID;
