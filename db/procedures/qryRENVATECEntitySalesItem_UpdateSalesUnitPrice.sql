CREATE PROCEDURE qryRENVATECEntitySalesItem_UpdateSalesUnitPrice(IN entityID BIGINT, IN salesItemID BIGINT, IN salesUnitPrice DECIMAL(19,4))
  UPDATE EntitySalesItem es SET es.SalesUnitPrice = salesUnitPrice WHERE es.EntityID = entityID AND es.SalesItemID = salesItemID;
