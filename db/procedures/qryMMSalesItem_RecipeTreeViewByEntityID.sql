-- the sales item's recipe as a tree: the sales item (no parent) and its recipe lines of the zone (all zones for -2147483648) and service type (all for 9) under it,
-- each line's cost its amount at the unit cost (the store's, else the item's); then the lines that are BOMs, to expand; maxID the highest number in the tree
DELIMITER //
CREATE PROCEDURE qryMMSalesItem_RecipeTreeViewByEntityID(IN salesitemID BIGINT, IN entityID BIGINT, IN zoneIDFilter INT, IN serviceTypeIDFilter INT, OUT maxID INT)
BEGIN
  CREATE TEMPORARY TABLE recipeTree AS
    SELECT CAST(1 AS SIGNED) AS UniqueID, CAST(NULL AS SIGNED) AS UniqueParentID, s.SalesItemID AS ItemID, CAST(0 AS SIGNED) AS ItemParentID, CAST(0 AS SIGNED) AS ItemLevel,
      CAST('SalesItem' AS CHAR(20)) AS ItemType, s.ItemCode, s.Description AS ItemDesc, s.SalesUnit, CAST(1 AS DOUBLE) AS SalesQuantity, CAST(-2147483648 AS SIGNED) AS ZoneID, CAST('' AS CHAR(100)) AS Zone,
      CAST(9 AS SIGNED) AS ServiceTypeID, CAST(NULL AS CHAR(50)) AS Classification, CAST(0 AS DOUBLE) AS Cost, CAST(IFNULL(s.SalesUnitPrice, 0) AS DOUBLE) AS Price
    FROM SalesItem s WHERE s.SalesItemID = salesitemID
    UNION ALL
    SELECT 1 + ROW_NUMBER() OVER (ORDER BY r.SalesItemRecipeID), 1, r.TypeID, r.SalesItemID, 1, IFNULL(i.ItemType, r.`Type`), i.ItemCode, r.TypeDescription, r.SalesUnit, r.SalesUnitAmount,
      r.ZoneID, '', r.ServiceTypeID, r.Classification, IF(i.ItemType = 'BOM', 0, IF(i.ItemID IS NULL, r.SalesUnitCost, IFNULL(e.InventoryUnitCost, IFNULL(i.InventoryUnitCost, 0)) * r.SalesUnitAmount)), r.SalesPrice
    FROM SalesItemRecipe r LEFT JOIN Item i ON r.`Type` = 'Item' AND i.ItemID = r.TypeID LEFT JOIN EntityItem e ON e.EntityID = entityID AND e.ItemID = r.TypeID
    WHERE r.SalesItemID = salesitemID AND (zoneIDFilter = -2147483648 OR r.ZoneID IN (-2147483648, zoneIDFilter)) AND (serviceTypeIDFilter = 9 OR r.ServiceTypeID IN (9, serviceTypeIDFilter));
  SELECT * FROM recipeTree ORDER BY UniqueID;
  SELECT t.ItemID, t.UniqueID, t.ItemParentID, t.ItemLevel, t.UniqueParentID, t.ZoneID, t.Zone, t.ServiceTypeID, t.SalesUnit, t.SalesQuantity FROM recipeTree t WHERE t.ItemType = 'BOM' ORDER BY t.UniqueID;
  SET maxID = (SELECT MAX(t.UniqueID) FROM recipeTree t);
  DROP TEMPORARY TABLE recipeTree;
END//
DELIMITER ;
