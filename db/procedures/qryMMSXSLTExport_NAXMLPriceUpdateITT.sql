CREATE PROCEDURE qryMMSXSLTExport_NAXMLPriceUpdateITT(IN entityId BIGINT)
SELECT n.StoreNumber, s.ItemCode, s.Description, s.SalesItemDeptID, e.SalesUnitPrice FROM EntitySalesItem e JOIN SalesItem s ON s.SalesItemID = e.SalesItemID
JOIN Entity n ON n.EntityID = e.EntityID
WHERE e.EntityID = entityId AND e.InUse ORDER BY s.ItemCode;
