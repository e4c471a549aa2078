CREATE PROCEDURE qryRENVATECTransactionFulfillmentDispatchLog_Insert(IN transactionFulfillmentOrderDetailID INT, IN entityID BIGINT, IN itemID BIGINT, IN dispatchInvQty DOUBLE,
  IN dispatchAmount DECIMAL(19,4), IN dispatchDate DATETIME, IN dispatchCost DECIMAL(19,4), IN unitOfMeasureID SMALLINT)
INSERT INTO TransactionFulfillmentDispatchLog (TransactionFulfillmentOrderDetailID, EntityID, ItemID, DispatchInvQty, DispatchAmount, DispatchDate, DispatchCost, UnitOfMeasureID)
VALUES (transactionFulfillmentOrderDetailID, entityID, itemID, dispatchInvQty, dispatchAmount, dispatchDate, dispatchCost, unitOfMeasureID);
