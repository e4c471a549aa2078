CREATE PROCEDURE qryRENVATECEntitySalesItem_InsertForImport(IN entityID BIGINT, IN salesItemID BIGINT, IN salesUnitPrice DECIMAL(19,4), IN inUse INT, IN taxable INT, IN waste INT)
INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice, InUse, Taxable, Waste) VALUES (entityID, salesItemID, salesUnitPrice, inUse, taxable, waste);
