CREATE PROCEDURE qryMMSInvoiceReconciliation_SelectPurchaseOrders(IN entityID BIGINT, IN zoneID INT, IN vendorID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN userId BIGINT)
-- The vendor's orders received in the range at the store (or the zone's stores, when no store is given) that the user may see and that no invoice is matched to yet.
SELECT o.iTransaction_num AS OrderNumber, o.InvoiceNumber, o.OrderNote AS Comment, v.VendorID, o.EntityID, v.VendorName, e.Entity AS EntityName
FROM TransactionSupplyOrder o JOIN Vendor v ON v.VendorID = o.sVendor_cd JOIN EntityUser u ON u.EntityID = o.EntityID AND u.UserID = userId LEFT JOIN Entity e ON e.EntityID = o.EntityID
WHERE v.VendorID = vendorID AND o.sStatus IN ('Received', 'Invoiced') AND COALESCE(o.ReceiveDate, o.iApply_dt) BETWEEN startDate AND endDate
  AND (o.EntityID = entityID OR (COALESCE(entityID, 0) = 0 AND EXISTS (SELECT 1 FROM EntityZone z WHERE z.EntityID = o.EntityID AND z.ZoneID = zoneID)))
  AND NOT EXISTS (SELECT 1 FROM InvoiceReconciliationStatus s WHERE s.iTransaction_num = o.iTransaction_num)
ORDER BY o.EntityID, o.iTransaction_num;
