-- A store of the suggested ordering zone orders each of its items by suggested order (OrderTypes.SuggestedOrder).
CREATE PROCEDURE EntityItem_SyncAutoOrderTypeForSuggestedOrderEntityItems(IN entityId BIGINT)
UPDATE EntityItem ei SET ei.AutoOrderTypeID = 14 WHERE ei.EntityID = entityId AND ei.AutoOrderTypeID <=> 14 = FALSE;
