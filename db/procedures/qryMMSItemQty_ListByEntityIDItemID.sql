CREATE PROCEDURE qryMMSItemQty_ListByEntityIDItemID(IN entityID BIGINT, IN itemID BIGINT)
-- The store's quantities of the item, with the stock available: on hand from the ledger less the quantity committed to fulfillment orders.
SELECT q.*, (SELECT COALESCE(SUM(t.Quantity), 0) FROM InventoryTransaction t WHERE t.EntityID = q.EntityID AND t.ItemID = q.ItemID) - q.fCommitted_qty AS fAvailable_qty
FROM ItemQty q WHERE q.EntityID = entityID AND q.ItemID = itemID;
