CREATE PROCEDURE qryMMSActionItemInstance_GetById(IN actionItemInstanceID INT)
SELECT i.*, a.ActionTypeID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID
FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID WHERE i.ActionItemInstanceID = actionItemInstanceID;
