CREATE PROCEDURE qryRENVATECEntitySalesItem_Update(IN entityID BIGINT, IN salesItemID BIGINT, IN salesUnitPrice DECIMAL(19,4), IN inUse INT, IN waste INT, IN tax INT)
UPDATE EntitySalesItem s SET s.SalesUnitPrice = salesUnitPrice, s.InUse = inUse, s.Waste = waste, s.Taxable = tax
WHERE s.EntityID = entityID AND s.SalesItemID = salesItemID;
