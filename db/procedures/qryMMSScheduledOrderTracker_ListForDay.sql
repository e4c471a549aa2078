CREATE PROCEDURE qryMMSScheduledOrderTracker_ListForDay(IN day DATETIME)
SELECT i.*, a.ActionTypeID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID,
  t.Status AS TrackerStatus
FROM ScheduledOrderTracker t JOIN ActionItemInstance i ON i.ActionItemInstanceID = t.ActionItemInstanceID JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE t.OrderDate = DATE(day) ORDER BY t.ScheduledOrderTrackerID;
