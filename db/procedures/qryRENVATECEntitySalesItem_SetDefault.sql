-- the stores of the comma list take the default store's sales items, prices and settings
CREATE PROCEDURE qryRENVATECEntitySalesItem_SetDefault(IN defaultID BIGINT, IN setupIDs TEXT)
  REPLACE INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice, SalesUnitCost, InUse, Taxable, Waste, POSDepartmentID)
  SELECT e.EntityID, d.SalesItemID, d.SalesUnitPrice, d.SalesUnitCost, d.InUse, d.Taxable, d.Waste, d.POSDepartmentID
  FROM EntitySalesItem d JOIN Entity e ON FIND_IN_SET(e.EntityID, REPLACE(setupIDs, ' ', '')) > 0 AND e.EntityID <> d.EntityID
  WHERE d.EntityID = defaultID;
