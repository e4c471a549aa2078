-- the store's sales items whose code starts with the text
CREATE PROCEDURE qryRENVATECEntitySalesItem_ListBySearch(IN entityID BIGINT, IN itemCode VARCHAR(50))
  SELECT es.EntityID, es.SalesItemID, s.ItemCode, s.Description, s.`Type`, s.GroupID, s.BrandID, s.SalesUnit, es.SalesUnitPrice, es.SalesUnitCost, es.InUse, es.Taxable, es.Waste, es.POSDepartmentID FROM EntitySalesItem es JOIN SalesItem s ON s.SalesItemID = es.SalesItemID WHERE es.EntityID = entityID AND s.ItemCode LIKE CONCAT(IFNULL(itemCode, ''), '%') ORDER BY s.ItemCode;
