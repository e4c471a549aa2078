CREATE PROCEDURE qryMMSActionItemInstance_GetByActionItemId(IN actionItemId INT)
SELECT i.*, a.ActionTypeID, a.ZoneID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID, a.AutoSubmit,
  a.Frequency, a.`Interval`, a.`OffSet`, a.MonthDay, a.DateMonth, a.Occurences, a.StartDate, a.EndDate, a.DaysOfWeek
FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID
WHERE i.ActionItemID = actionItemId ORDER BY i.ActionItemDate, i.ActionItemInstanceID;
