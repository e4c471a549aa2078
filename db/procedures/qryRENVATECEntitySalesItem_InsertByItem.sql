-- a new sales item joins every entity that lacks it, at the item's own price and cost
CREATE PROCEDURE qryRENVATECEntitySalesItem_InsertByItem(IN salesItemID BIGINT)
  INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice, SalesUnitCost)
  SELECT e.EntityID, s.SalesItemID, IFNULL(s.SalesUnitPrice, 0), IFNULL(s.SalesUnitCost, 0)
  FROM Entity e JOIN SalesItem s ON s.SalesItemID = salesItemID
  WHERE NOT EXISTS (SELECT 1 FROM EntitySalesItem x WHERE x.EntityID = e.EntityID AND x.SalesItemID = s.SalesItemID);
