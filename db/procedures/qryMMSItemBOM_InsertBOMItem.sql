CREATE PROCEDURE qryMMSItemBOM_InsertBOMItem(IN bOMID BIGINT, IN itemID BIGINT, IN inventoryUnit VARCHAR(20), IN inventoryUnitAmount DOUBLE, IN inventoryUnitCost DOUBLE, IN wastePercent DOUBLE, IN classification VARCHAR(50), IN zoneID INT, IN serviceTypeID INT, IN nestedProduce SMALLINT)
INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount, InventoryUnitCost, WastePercent, Classification, ZoneID, ServiceTypeID, NestedProduce)
VALUES (bOMID, itemID, inventoryUnit, inventoryUnitAmount, inventoryUnitCost, wastePercent, classification, zoneID, serviceTypeID, nestedProduce);
