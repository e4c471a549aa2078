-- the sales item with the store's price and cost of it
CREATE PROCEDURE qryMMSSalesItem_SelectBySalesItem(IN entityId BIGINT, IN salesItemID BIGINT)
  SELECT s.SalesItemID, s.ItemCode, s.Description, s.SalesUnit, s.SalesUnitAmount, IFNULL(e.SalesUnitPrice, s.SalesUnitPrice) AS SalesUnitPrice,
    IFNULL(e.SalesUnitCost, s.SalesUnitCost) AS SalesUnitCost, e.InUse
  FROM SalesItem s LEFT JOIN EntitySalesItem e ON e.SalesItemID = s.SalesItemID AND e.EntityID = entityId
  WHERE s.SalesItemID = salesItemID;
