CREATE PROCEDURE qryMMSActionItem_ListByEntity(IN actionItemID INT, IN entityID BIGINT, IN zoneID INT, IN actionTypeID SMALLINT, IN vendorID BIGINT, IN orderClassID INT)
-- A key of 0 or less (the filter's MinValue) matches any.
SELECT a.* FROM ActionItem a
WHERE (actionItemID <= 0 OR a.ActionItemID = actionItemID) AND (entityID IS NULL OR entityID <= 0 OR a.EntityID = entityID) AND (zoneID <= 0 OR a.ZoneID = zoneID)
  AND (actionTypeID <= 0 OR a.ActionTypeID = actionTypeID) AND (vendorID IS NULL OR vendorID <= 0 OR a.VendorID = vendorID) AND (orderClassID <= 0 OR a.OrderClassID = orderClassID)
ORDER BY a.ActionItemID;
