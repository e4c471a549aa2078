CREATE PROCEDURE qryMMSItemQty_OnOrderDecreaseByEntity(IN entityID BIGINT, IN itemID BIGINT, IN qty DOUBLE)
UPDATE ItemQty q SET q.fOnOrder_qty = q.fOnOrder_qty - qty WHERE q.EntityID = entityID AND q.ItemID = itemID;
