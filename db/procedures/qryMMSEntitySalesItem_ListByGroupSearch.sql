-- the store's sales items of the group whose code starts with the text
CREATE PROCEDURE qryMMSEntitySalesItem_ListByGroupSearch(IN entityID BIGINT, IN groupID BIGINT, IN itemCode VARCHAR(50))
  SELECT s.SalesItemID, s.ItemCode, s.Description, e.SalesUnitPrice, e.SalesUnitCost, e.InUse FROM EntitySalesItem e JOIN SalesItem s ON s.SalesItemID = e.SalesItemID
  WHERE e.EntityID = entityID AND s.GroupID = groupID AND s.ItemCode LIKE CONCAT(IFNULL(itemCode, ''), '%') ORDER BY s.ItemCode;
