CREATE PROCEDURE qryRENVATECEntitySalesItemCost_InsertUpdate(IN entityID BIGINT, IN salesItemID BIGINT, IN costDate DATETIME, IN costType INT, IN salesCost DECIMAL(19,4))
INSERT INTO EntitySalesItemCost (EntityID, SalesItemID, CostDate, CostType, SalesCost) VALUES (entityID, salesItemID, costDate, costType, salesCost)
ON DUPLICATE KEY UPDATE SalesCost = VALUES(SalesCost);
