CREATE PROCEDURE qryMMSVendorEntityItem_ListForForecastedOrder(IN entityId BIGINT, IN vendorId BIGINT, IN orderClassId INT, IN endDate DATETIME)
-- The vendor's items at the store, in use and orderable at endDate, of the order class (0: any), each with its on hand by endDate (the ledger), quantity on back order,
-- safety stock, levels, units and flags
SELECT i.ItemID, IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityId AND t.ItemID = i.ItemID AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY), 0) AS fOnHand_qty,
  IFNULL((SELECT SUM(d.fBackorder_qty * d.fConversionRate) FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
    WHERE o.EntityID = entityId AND d.ItemID = i.ItemID), 0) AS BackOrder_qty,
  ei.SafetyStockUnit, IFNULL(ei.SafetyStockNumber, 0) AS SafetyStockNumber, IFNULL(ei.MinLevel_qty, 0) AS MinLevel_qty, IFNULL(ei.MaxLevel_qty, 0) AS MaxLevel_qty,
  CAST(IFNULL(i.MultiOrder, 0) AS SIGNED) AS MultiOrder, i.InventoryUnit, IFNULL(ei.TaxableFlag, 0) <> 0 AS TaxableFlag, ei.AutoOrderTypeID, IFNULL(ei.UPTQty, 0) AS UPTQty,
  IFNULL(q.BuildToLevel_qty, 0) AS BuildToLevel_qty
FROM VendorEntityItem v JOIN Item i ON i.ItemID = v.ItemID
JOIN EntityItem ei ON ei.EntityID = v.EntityID AND ei.ItemID = v.ItemID AND ei.InUse
LEFT JOIN ItemQty q ON q.EntityID = v.EntityID AND q.ItemID = v.ItemID
WHERE v.EntityID = entityId AND v.VendorID = vendorId AND (orderClassId = 0 OR i.OrderClassID = orderClassId)
  AND IFNULL(v.IntroductionDate, endDate) <= endDate AND IFNULL(v.DiscontinueDate, endDate + INTERVAL 1 DAY) > endDate
ORDER BY i.Description, i.ItemID;
