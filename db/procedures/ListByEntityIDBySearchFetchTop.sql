-- the first topNumberOfRecords of the store's sales items whose code or description holds the search text (in use only when asked, of the brand when one is given)
CREATE PROCEDURE ListByEntityIDBySearchFetchTop(IN entityID BIGINT, IN inUseOnly INT, IN brandId INT, IN searchStr VARCHAR(255), IN topNumberOfRecords INT)
  SELECT s.*, es.SalesUnitPrice AS EntitySalesUnitPrice, es.InUse FROM EntitySalesItem es JOIN SalesItem s ON s.SalesItemID = es.SalesItemID
  WHERE es.EntityID = entityID AND (inUseOnly = 0 OR es.InUse) AND (IFNULL(brandId, 0) <= 0 OR s.BrandID = brandId)
    AND (s.ItemCode LIKE CONCAT('%', IFNULL(searchStr, ''), '%') OR s.Description LIKE CONCAT('%', IFNULL(searchStr, ''), '%'))
  ORDER BY s.Description, s.SalesItemID LIMIT topNumberOfRecords;
