CREATE PROCEDURE qryMMSActionItemInstance_GetByEntityAndDates(IN actionItemID INT, IN entityID BIGINT, IN zoneID INT, IN actionTypeID SMALLINT, IN vendorID BIGINT, IN orderClassID INT, IN earliestDate DATETIME, IN endDate DATETIME)
-- The stored instances on the days of the range; a key of 0 or less (the filter's MinValue) matches any.
SELECT i.*, a.ActionTypeID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID
FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE (actionItemID <= 0 OR a.ActionItemID = actionItemID) AND (entityID IS NULL OR entityID <= 0 OR COALESCE(i.EntityID, a.EntityID) = entityID) AND (zoneID <= 0 OR a.ZoneID = zoneID)
  AND (actionTypeID <= 0 OR a.ActionTypeID = actionTypeID) AND (vendorID IS NULL OR vendorID <= 0 OR a.VendorID = vendorID) AND (orderClassID <= 0 OR a.OrderClassID = orderClassID)
  AND DATE(i.ActionItemDate) BETWEEN DATE(earliestDate) AND DATE(endDate)
ORDER BY i.ActionItemDate, i.ActionItemInstanceID;
