CREATE PROCEDURE qryMMSItemQty_UpdateBuildToLevel(IN entityID BIGINT, IN itemID BIGINT, IN buildToLevel_qty DOUBLE, IN minLevel_qty DOUBLE, IN maxLevel_qty DOUBLE, IN reorderLevel_qty DOUBLE)
UPDATE ItemQty q SET q.BuildToLevel_qty = buildToLevel_qty, q.MinLevel_qty = minLevel_qty, q.MaxLevel_qty = maxLevel_qty, q.ReorderLevel_qty = reorderLevel_qty
WHERE q.EntityID = entityID AND q.ItemID = itemID;
