CREATE PROCEDURE qryMMSItem_InsertOther(IN `key` BIGINT)
-- The new item's row at every store, not yet in use there.
INSERT IGNORE INTO EntityItem (EntityID, ItemID, InUse)
SELECT e.EntityID, `key`, FALSE FROM Entity e;
