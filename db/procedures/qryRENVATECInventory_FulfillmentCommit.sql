CREATE PROCEDURE qryRENVATECInventory_FulfillmentCommit(IN entityID BIGINT, IN itemID BIGINT, IN commitQty DOUBLE)
-- The quantity committed to fulfillment orders is added to the store's committed quantity of the item
INSERT INTO ItemQty (EntityID, ItemID, fCommitted_qty) VALUES (entityID, itemID, commitQty)
ON DUPLICATE KEY UPDATE fCommitted_qty = fCommitted_qty + VALUES(fCommitted_qty);
