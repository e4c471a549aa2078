CREATE PROCEDURE qryMMSItemQty_UpdateMinQtyLevel(IN entityID BIGINT, IN itemID BIGINT, IN minLevel_Qty DOUBLE)
UPDATE ItemQty q SET q.MinLevel_qty = minLevel_Qty WHERE q.EntityID = entityID AND q.ItemID = itemID;
