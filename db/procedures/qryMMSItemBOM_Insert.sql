CREATE PROCEDURE qryMMSItemBOM_Insert(IN bOMID BIGINT, IN itemID BIGINT, IN inventoryUnit VARCHAR(20), IN inventoryUnitAmount DOUBLE, IN zoneID INT, IN serviceTypeID INT)
INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount, ZoneID, ServiceTypeID)
VALUES (bOMID, itemID, inventoryUnit, inventoryUnitAmount, zoneID, serviceTypeID);
