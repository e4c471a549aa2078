CREATE PROCEDURE qryMMSItemQty_InsertByItem(IN itemID BIGINT)
-- The item's quantities at every store that keeps it.
INSERT IGNORE INTO ItemQty (EntityID, ItemID) SELECT e.EntityID, e.ItemID FROM EntityItem e WHERE e.ItemID = itemID;
