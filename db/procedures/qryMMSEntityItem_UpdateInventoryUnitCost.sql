CREATE PROCEDURE qryMMSEntityItem_UpdateInventoryUnitCost(IN entityId BIGINT, IN itemId BIGINT, IN inventoryUnitCost DECIMAL(19,4), IN userName VARCHAR(100))
UPDATE EntityItem e SET e.InventoryUnitCost = inventoryUnitCost, e.LastCostUpdate = NOW(), e.LastCostUpdateBy = userName
WHERE e.EntityID = entityId AND e.ItemID = itemId;
