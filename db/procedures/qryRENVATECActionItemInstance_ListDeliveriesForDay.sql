CREATE PROCEDURE qryRENVATECActionItemInstance_ListDeliveriesForDay(IN day DATETIME)
-- The order instances of every store whose delivery (the order's date plus its derived offset in minutes) falls on the day, as qryMMSActionItemInstance_GetDueDeliveries
SELECT i.*, a.VendorID, a.OrderClassID FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE a.ActionTypeID = 2 AND DATE_ADD(i.ActionItemDate, INTERVAL i.DerivedItemOffset MINUTE) >= DATE(day) AND DATE_ADD(i.ActionItemDate, INTERVAL i.DerivedItemOffset MINUTE) < DATE(day) + INTERVAL 1 DAY
ORDER BY i.ActionItemDate, i.ActionItemInstanceID;
