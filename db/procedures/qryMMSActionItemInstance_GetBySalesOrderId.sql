CREATE PROCEDURE qryMMSActionItemInstance_GetBySalesOrderId(IN transactionSalesOrderID BIGINT)
SELECT i.*, a.ActionTypeID, a.OrderTypeID, a.VendorID, a.OrderClassID, a.OrderFrequency, a.OrderRequiredOffset, a.OrderCutoffMinutes, a.VendorEntityStandardOrderID
FROM ActionItemInstance i JOIN ActionItem a ON a.ActionItemID = i.ActionItemID WHERE i.TransactionSalesOrderID = transactionSalesOrderID
ORDER BY i.ActionItemInstanceID;
