CREATE PROCEDURE qryMMSXSLTExport_NAXMLPriceUpdateMTC(IN entityId BIGINT)
SELECT DISTINCT n.StoreNumber, d.SalesItemDeptID, d.SalesItemDept FROM EntitySalesItem e JOIN SalesItem s ON s.SalesItemID = e.SalesItemID
JOIN SalesItemDept d ON d.SalesItemDeptID = s.SalesItemDeptID JOIN Entity n ON n.EntityID = e.EntityID
WHERE e.EntityID = entityId AND e.InUse ORDER BY d.SalesItemDeptID;
