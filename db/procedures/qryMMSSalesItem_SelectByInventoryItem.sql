-- the sales items whose recipe uses the inventory item, with the store's price and cost of each
CREATE PROCEDURE qryMMSSalesItem_SelectByInventoryItem(IN entityId BIGINT, IN itemID BIGINT)
  SELECT DISTINCT s.SalesItemID, s.ItemCode, s.Description, s.SalesUnit, s.SalesUnitAmount, IFNULL(e.SalesUnitPrice, s.SalesUnitPrice) AS SalesUnitPrice,
    IFNULL(e.SalesUnitCost, s.SalesUnitCost) AS SalesUnitCost, e.InUse
  FROM SalesItemRecipe r JOIN SalesItem s ON s.SalesItemID = r.SalesItemID LEFT JOIN EntitySalesItem e ON e.SalesItemID = s.SalesItemID AND e.EntityID = entityId
  WHERE r.`Type` = 'Item' AND r.TypeID = itemID ORDER BY s.Description, s.SalesItemID;
