-- the store's sales items whose code or description holds the search text (in use only when asked, of the brand when one is given)
CREATE PROCEDURE qryRENVATECEntitySalesItem_ListByEntityIDBySearch(IN entityID BIGINT, IN inUseOnly INT, IN brandID INT, IN searchStr VARCHAR(255))
  SELECT es.EntityID, es.SalesItemID, s.ItemCode, s.Description, s.`Type`, s.GroupID, s.BrandID, s.SalesUnit, es.SalesUnitPrice, es.SalesUnitCost, es.InUse, es.Taxable, es.Waste, es.POSDepartmentID FROM EntitySalesItem es JOIN SalesItem s ON s.SalesItemID = es.SalesItemID
  WHERE es.EntityID = entityID AND (inUseOnly = 0 OR es.InUse) AND (IFNULL(brandID, 0) <= 0 OR s.BrandID = brandID)
    AND (s.ItemCode LIKE CONCAT('%', IFNULL(searchStr, ''), '%') OR s.Description LIKE CONCAT('%', IFNULL(searchStr, ''), '%'))
  ORDER BY s.Description, s.SalesItemID;
