CREATE PROCEDURE qryMMSItemQty_ListByEntityIDOnHand(IN entityID BIGINT, IN itemID BIGINT)
-- The store's quantities of the item with its stock on hand.
CALL qryMMSItemQty_ListByEntityIDItemID(entityID, itemID);
