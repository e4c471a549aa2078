-- A store of the usage ordering zone orders each of its items up to its usage per thousand of sales (OrderTypes.AutoUpTo).
CREATE PROCEDURE EntityItem_SyncAutoOrderTypeForUsageOrderEntityItems(IN entityId BIGINT)
UPDATE EntityItem ei SET ei.AutoOrderTypeID = 5 WHERE ei.EntityID = entityId AND ei.AutoOrderTypeID <=> 5 = FALSE;
