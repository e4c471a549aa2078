-- the item's bill of materials as a tree: the item itself (parent -2147483648) and, under each BOM, its lines of the zone (all zones for -2147483648) and service type (all for 9),
-- numbered in tree order; costs are the lines' amounts at the unit cost (the store's, else the item's; the item's without a store)
CREATE PROCEDURE qryRENVATECItem_BomTreeViewByEntityID(IN itemID BIGINT, IN entityID BIGINT, IN zoneIDFilter INT, IN serviceTypeIDFilter INT)
  WITH RECURSIVE t AS (
    SELECT CAST('0' AS CHAR(1000)) AS Path, CAST('' AS CHAR(1000)) AS ParentPath, i.ItemID, CAST(0 AS SIGNED) AS ItemParentID, CAST(0 AS SIGNED) AS ItemLevel, i.ItemType, i.ItemCode, i.Description AS ItemDesc,
      i.InventoryUnit AS SalesUnit, CAST(1 AS DOUBLE) AS SalesQuantity, i.InventoryUnit AS YieldUnit, CAST(IFNULL(i.BOMQty, 1) AS DOUBLE) AS YieldQty, CAST(-2147483648 AS SIGNED) AS ZoneID,
      CAST(9 AS SIGNED) AS ServiceTypeID, CAST(NULL AS CHAR(50)) AS Classification, CAST(0 AS DOUBLE) AS Cost
    FROM Item i WHERE i.ItemID = itemID
    UNION ALL
    SELECT CONCAT(t.Path, '/', LPAD(l.ItemBOMID, 12, '0')), t.Path, c.ItemID, t.ItemID, t.ItemLevel + 1, c.ItemType, c.ItemCode, c.Description, l.InventoryUnit, l.InventoryUnitAmount,
      c.InventoryUnit, IFNULL(c.BOMQty, 1), l.ZoneID, l.ServiceTypeID, l.Classification, IFNULL(e.InventoryUnitCost, IFNULL(c.InventoryUnitCost, 0)) * l.InventoryUnitAmount
    FROM t JOIN ItemBOM l ON l.BOMID = t.ItemID JOIN Item c ON c.ItemID = l.ItemID LEFT JOIN EntityItem e ON e.EntityID = entityID AND e.ItemID = c.ItemID
    WHERE t.ItemType = 'BOM' AND t.ItemLevel < 20 AND (zoneIDFilter = -2147483648 OR l.ZoneID IN (-2147483648, zoneIDFilter)) AND (serviceTypeIDFilter = 9 OR l.ServiceTypeID IN (9, serviceTypeIDFilter))),
  n AS (SELECT t.*, ROW_NUMBER() OVER (ORDER BY t.Path) AS UniqueID FROM t)
  SELECT n.UniqueID, IFNULL(p.UniqueID, -2147483648) AS UniqueParentID, n.ItemID, n.ItemParentID, n.ItemLevel, n.ItemType, n.ItemCode, n.ItemDesc, n.SalesUnit, n.SalesQuantity, n.YieldUnit, n.YieldQty,
    n.ZoneID, '' AS Zone, n.ServiceTypeID, n.Classification, n.Cost, CAST(0 AS DOUBLE) AS Price
  FROM n LEFT JOIN n p ON p.Path = n.ParentPath ORDER BY n.UniqueID;
