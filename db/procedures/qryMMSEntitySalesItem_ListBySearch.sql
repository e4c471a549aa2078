-- the store's sales items whose code starts with the text
CREATE PROCEDURE qryMMSEntitySalesItem_ListBySearch(IN entityID BIGINT, IN itemCode VARCHAR(50))
  SELECT s.SalesItemID, s.ItemCode, s.Description, e.SalesUnitPrice, e.SalesUnitCost, e.InUse FROM EntitySalesItem e JOIN SalesItem s ON s.SalesItemID = e.SalesItemID
  WHERE e.EntityID = entityID AND s.ItemCode LIKE CONCAT(IFNULL(itemCode, ''), '%') ORDER BY s.ItemCode;
