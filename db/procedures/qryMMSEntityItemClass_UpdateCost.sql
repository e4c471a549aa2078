DELIMITER //
CREATE PROCEDURE qryMMSEntityItemClass_UpdateCost(IN entityId BIGINT, IN itemClassId BIGINT)
BEGIN
  -- The class's cost at the store: the average of its items' inventory unit costs there.
  DECLARE cost DECIMAL(19,4);
  SELECT AVG(e.InventoryUnitCost) INTO cost FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
  WHERE e.EntityID = entityId AND i.ItemClassID = itemClassId;
  IF cost IS NOT NULL THEN
    INSERT INTO EntityItemClass (EntityID, ItemClassID, InventoryUnitCost) VALUES (entityId, itemClassId, cost)
    ON DUPLICATE KEY UPDATE InventoryUnitCost = VALUES(InventoryUnitCost);
  END IF;
  SELECT cost AS InventoryUnitCost;
END//
DELIMITER ;
