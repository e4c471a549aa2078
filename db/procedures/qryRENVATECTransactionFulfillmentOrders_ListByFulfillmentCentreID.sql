CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID(IN fulfillmentCentreID INT, IN filterType SMALLINT, IN entityId INT, IN includeOverdue BOOLEAN, IN orderClassID INT)
-- The centre's orders in the state given (FulfillmentState; negative: any), with, when asked, any other order overdue for dispatch (not complete or rejected);
-- of the ordering store and the order class of the store's order (0: any); by required dispatch date
SELECT o.* FROM TransactionFulfillmentOrder o
LEFT JOIN TransactionSupplyOrder so ON so.iTransaction_num = o.TransactionSupplyOrderID LEFT JOIN TransactionSalesOrder sa ON sa.TransactionSalesOrderID = so.TransactionSalesOrderID
WHERE o.FulfillmentCentreID = fulfillmentCentreID AND (entityId = 0 OR o.EntityID = entityId) AND (orderClassID = 0 OR sa.OrderClassID = orderClassID)
  AND (filterType < 0 OR o.FulfillmentStatus = filterType OR includeOverdue AND o.FulfillmentStatus NOT IN (2, 8) AND o.RequiredDispatchDate < NOW())
ORDER BY o.RequiredDispatchDate, o.TransactionFulfillmentOrderID;
