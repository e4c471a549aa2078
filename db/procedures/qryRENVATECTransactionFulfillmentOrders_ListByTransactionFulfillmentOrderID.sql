CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID(IN transactionFulfillmentOrderID BIGINT)
SELECT o.TransactionFulfillmentOrderID, o.FulfillmentCentreID, o.TransactionSupplyOrderID, o.EntityID, o.FulfillmentStatus, o.CreateDate, o.ApproveDate, o.ApproveBy, o.ReleaseDate, o.ReleaseBy,
  o.PickDate, o.PickBy, o.PackDate, o.PackBy, o.DispatchDate, o.DispatchBy, o.RejectDate, o.RejectBy, o.RequiredPickDate, o.RequiredPackDate, o.RequiredDispatchDate
FROM TransactionFulfillmentOrder o WHERE o.TransactionFulfillmentOrderID = transactionFulfillmentOrderID;
