-- the store's sales items of the group (in use only when asked, of the brand when one is given)
CREATE PROCEDURE qryRENVATECEntitySalesItem_ListByEntityIDGroupID(IN entityID BIGINT, IN groupID BIGINT, IN inUseOnly INT, IN brandID INT)
  SELECT es.EntityID, es.SalesItemID, s.ItemCode, s.Description, s.`Type`, s.GroupID, s.BrandID, s.SalesUnit, es.SalesUnitPrice, es.SalesUnitCost, es.InUse, es.Taxable, es.Waste, es.POSDepartmentID FROM EntitySalesItem es JOIN SalesItem s ON s.SalesItemID = es.SalesItemID
  WHERE es.EntityID = entityID AND s.GroupID = groupID AND (inUseOnly = 0 OR es.InUse) AND (IFNULL(brandID, 0) <= 0 OR s.BrandID = brandID)
  ORDER BY s.Description, s.SalesItemID;
