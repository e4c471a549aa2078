CREATE PROCEDURE qryMMSSTMExportMSPROD(IN entityID BIGINT, IN salesItemID BIGINT)
SELECT p.SalesItemID, p.ProductCode, p.HOProductCode, si.Description, es.SalesUnitPrice, COALESCE(e.OnPrepScreens, '') AS OnPrepScreens,
       p.Condiment, p.DiscountAllowed, p.VoucherAllowed, p.OnPrepPrinters, p.DiscountType, p.TakeawayTaxExempt
FROM POSSTMSalesItem p
JOIN SalesItem si ON si.SalesItemID = p.SalesItemID
JOIN EntitySalesItem es ON es.EntityID = entityID AND es.SalesItemID = p.SalesItemID
LEFT JOIN POSSTMSalesItemEntity e ON e.EntityID = entityID AND e.SalesItemID = p.SalesItemID
WHERE (salesItemID IS NULL OR salesItemID < 0 OR p.SalesItemID = salesItemID)
ORDER BY p.ProductCode, p.SalesItemID;
