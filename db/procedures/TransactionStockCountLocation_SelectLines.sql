CREATE PROCEDURE TransactionStockCountLocation_SelectLines(IN id BIGINT, IN locationID BIGINT, IN stillToAppliedOnly BOOLEAN, IN changeMode BOOLEAN, IN groupID BIGINT, IN subGroupID BIGINT, IN byTravelPath BOOLEAN)
-- The count's lines at the location (0: all) of the item group and sub-group (0: all): only those not yet ready to apply when asked; outside change mode only
-- those marked to apply; by sub-group or by the location's travel path, then description. Shared by the qryMMSTransactionStockCountLocation_Select_* procedures.
SELECT d.TransactionStockCountLocationDetailID, d.TransactionStockCountLocationID, d.LocationID, d.ItemID, i.ItemCode, i.Description, i.ItemGroupID, i.ItemSubGroupID,
  sg.ItemSubGroup, li.TravelPath, d.StockCount AS StockCountQty, d.StockOnHand1 AS StockOnHand1Qty, d.StockOnHand2 AS StockOnHand2Qty, d.StockOnHand3 AS StockOnHand3Qty,
  d.StockOnHand4 AS StockOnHand4Qty, d.StockUnit1, d.StockUnit2, d.StockUnit3, d.StockUnit4, d.Apply, d.ReadyToApply, i.InventoryUnit, ei.DisplayUnit
FROM TransactionStockCountLocation l
JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = l.TransactionStockCountLocationID
JOIN Item i ON i.ItemID = d.ItemID
LEFT JOIN ItemSubGroup sg ON sg.ItemSubGroupID = i.ItemSubGroupID
LEFT JOIN EntityItem ei ON ei.EntityID = l.EntityID AND ei.ItemID = d.ItemID
LEFT JOIN EntityLocationItem li ON li.EntityLocationID = d.LocationID AND li.ItemID = d.ItemID
WHERE l.TransactionStockCountLocationID = id AND (locationID = 0 OR d.LocationID = locationID) AND (groupID = 0 OR i.ItemGroupID = groupID)
  AND (subGroupID = 0 OR i.ItemSubGroupID = subGroupID) AND (NOT stillToAppliedOnly OR NOT d.ReadyToApply) AND (changeMode OR d.Apply)
ORDER BY IF(byTravelPath, IFNULL(li.TravelPath, 2147483647), 0), IF(byTravelPath, '', IFNULL(sg.ItemSubGroup, '')), i.Description, d.TransactionStockCountLocationDetailID;
