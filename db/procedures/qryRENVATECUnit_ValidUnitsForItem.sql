CREATE PROCEDURE qryRENVATECUnit_ValidUnitsForItem(IN itemID BIGINT, IN itemType VARCHAR(20))
-- The units the item can be counted or used in: its inventory unit and each unit converting to or from it; for a BOM of the type given, also its BOM lines' units.
SELECT i.InventoryUnit AS Unit FROM Item i WHERE i.ItemID = itemID AND i.InventoryUnit IS NOT NULL
UNION
SELECT u.sToUnit_cd FROM Item i JOIN Unit u ON u.sFromUnit_cd = i.InventoryUnit WHERE i.ItemID = itemID
UNION
SELECT u.sFromUnit_cd FROM Item i JOIN Unit u ON u.sToUnit_cd = i.InventoryUnit WHERE i.ItemID = itemID
UNION
SELECT l.InventoryUnit FROM Item i JOIN ItemBOM l ON l.BOMID = i.ItemID WHERE i.ItemID = itemID AND i.ItemType = itemType AND itemType = 'BOM' AND l.InventoryUnit IS NOT NULL
ORDER BY 1;
