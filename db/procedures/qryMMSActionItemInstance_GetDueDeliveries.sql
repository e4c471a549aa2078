CREATE PROCEDURE qryMMSActionItemInstance_GetDueDeliveries(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- The store's order instances whose delivery (the order's date plus its derived offset in minutes) falls in the range.
SELECT i.*, a.ActionTypeID, a.ZoneID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID, a.AutoSubmit,
  a.Frequency, a.`Interval`, a.`OffSet`, a.MonthDay, a.DateMonth, a.Occurences, a.StartDate, a.EndDate, a.DaysOfWeek
FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE COALESCE(i.EntityID, a.EntityID) = entityID AND a.ActionTypeID = 2
  AND DATE_ADD(i.ActionItemDate, INTERVAL i.DerivedItemOffset MINUTE) >= startDate AND DATE_ADD(i.ActionItemDate, INTERVAL i.DerivedItemOffset MINUTE) <= endDate
ORDER BY i.ActionItemDate, i.ActionItemInstanceID;
