CREATE PROCEDURE qryRENVATECStockAdjust_SelectItem_ForWaste(IN entityID BIGINT, IN groupID INT, IN subGroupID INT, IN waste BOOLEAN, IN canSample BOOLEAN)
-- The store's items in use of the group and sub-group (0: any) that may be wasted and sampled, as asked
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, ei.InventoryUnitCost, ei.Waste, ei.CanSample
FROM EntityItem ei JOIN Item i ON i.ItemID = ei.ItemID
WHERE ei.EntityID = entityID AND ei.InUse AND (groupID = 0 OR i.ItemGroupID = groupID) AND (subGroupID = 0 OR i.ItemSubGroupID = subGroupID)
  AND (NOT waste OR ei.Waste) AND (NOT canSample OR ei.CanSample)
ORDER BY i.Description, i.ItemID;
