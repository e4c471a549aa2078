CREATE PROCEDURE qryMMSXSLTExport_BreezePriceUpdate(IN entityId BIGINT)
SELECT s.ItemCode, s.Description, e.SalesUnitPrice FROM EntitySalesItem e JOIN SalesItem s ON s.SalesItemID = e.SalesItemID
WHERE e.EntityID = entityId AND e.InUse ORDER BY s.ItemCode;
