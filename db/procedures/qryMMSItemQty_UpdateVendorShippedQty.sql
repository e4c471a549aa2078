CREATE PROCEDURE qryMMSItemQty_UpdateVendorShippedQty(IN entityID BIGINT, IN itemID BIGINT, IN qty DOUBLE)
UPDATE ItemQty q SET q.fVendorShipped_qty = qty WHERE q.EntityID = entityID AND q.ItemID = itemID;
