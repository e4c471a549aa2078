CREATE PROCEDURE qryMMSVendorEntityItem_UpdateMinMax(IN supplyOrderId BIGINT, IN entityId BIGINT, IN vendorId BIGINT, IN totalOrders INT, IN totalStandardDeviations DOUBLE, IN useZeroValues BOOLEAN)
UPDATE VendorEntityItem vei JOIN (
  SELECT i.ItemID, AVG(COALESCE(d.Qty, 0)) AS Mean, STDDEV_POP(COALESCE(d.Qty, 0)) AS Deviation
  FROM (SELECT o.iTransaction_num FROM TransactionSupplyOrder o
        WHERE o.EntityID = entityId AND o.sVendor_cd = vendorId AND o.sStatus <> 'Cancelled' AND o.iTransaction_num <= supplyOrderId
        ORDER BY o.iTransaction_num DESC LIMIT totalOrders) recent
  CROSS JOIN (SELECT DISTINCT v.ItemID FROM VendorEntityItem v WHERE v.EntityID = entityId AND v.VendorID = vendorId) i
  LEFT JOIN (SELECT dd.iTransaction_num, dd.ItemID, SUM(dd.fOrdered_qty) AS Qty FROM TransactionSupplyOrderDetail dd GROUP BY dd.iTransaction_num, dd.ItemID) d
    ON d.iTransaction_num = recent.iTransaction_num AND d.ItemID = i.ItemID
  WHERE useZeroValues OR d.Qty IS NOT NULL
  GROUP BY i.ItemID) s ON s.ItemID = vei.ItemID
SET vei.MinOrderQty = GREATEST(s.Mean - totalStandardDeviations * s.Deviation, 0), vei.MaxOrderQty = s.Mean + totalStandardDeviations * s.Deviation
WHERE vei.EntityID = entityId AND vei.VendorID = vendorId;
