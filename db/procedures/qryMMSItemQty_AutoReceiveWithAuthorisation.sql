CREATE PROCEDURE qryMMSItemQty_AutoReceiveWithAuthorisation(IN entityID BIGINT, IN itemID BIGINT, IN qty DOUBLE, IN authorisedBy VARCHAR(100))
-- The quantity auto-received comes off the store's quantity on order of the item, noting who authorised it
UPDATE ItemQty q SET q.fOnOrder_qty = q.fOnOrder_qty - qty, q.AuthorisedBy = authorisedBy WHERE q.EntityID = entityID AND q.ItemID = itemID;
