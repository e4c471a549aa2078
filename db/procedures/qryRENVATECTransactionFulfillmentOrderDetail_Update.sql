CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrderDetail_Update(IN transactionFulfillmentOrderDetailID BIGINT, IN fulfillmentDetailStatus SMALLINT, IN backorderQty DOUBLE, IN commitedQty DOUBLE, IN pickQty DOUBLE, IN packQty DOUBLE,
  IN dispatchQty DOUBLE, IN returnQty DECIMAL(18,4), IN generatedSupplyOrderID BIGINT, IN generatedProductionOrderID INT)
UPDATE TransactionFulfillmentOrderDetail d SET d.FulfillmentDetailStatus = fulfillmentDetailStatus, d.BackorderQty = COALESCE(backorderQty, 0), d.CommitedQty = COALESCE(commitedQty, 0), d.PickQty = COALESCE(pickQty, 0),
  d.PackQty = COALESCE(packQty, 0), d.DispatchQty = COALESCE(dispatchQty, 0), d.ReturnQty = COALESCE(returnQty, 0), d.GeneratedSupplyOrderID = generatedSupplyOrderID, d.HasGeneratedSupplyOrder = generatedSupplyOrderID IS NOT NULL,
  d.GeneratedProductionOrderID = generatedProductionOrderID, d.HasGeneratedProductionOrder = generatedProductionOrderID IS NOT NULL
WHERE d.TransactionFulfillmentOrderDetailID = transactionFulfillmentOrderDetailID;
