CREATE PROCEDURE qryMMSEntityAccSystemSalesItemMappings_ListByExportEntityIDAndAccSystemIDAndSalesItemMappingIDAndSalesItemGroupID(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN salesItemMappingID BIGINT, IN salesItemGroupID BIGINT)
SELECT m.* FROM EntityAccSystemSalesItemMapping m
WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.SalesItemMappingID = salesItemMappingID
  AND (salesItemGroupID IS NULL OR salesItemGroupID <= 0 OR m.SalesItemCategoryID IN (SELECT i.SalesItemID FROM SalesItem i WHERE i.GroupID = salesItemGroupID))
ORDER BY m.SalesItemCategoryID;
