CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrderDetail_Insert(IN transactionFulfillmentOrderID BIGINT, IN fulfillmentDetailStatus SMALLINT, IN transactionSupplyOrderDetailID BIGINT,
  IN backorderQty DOUBLE, IN commitedQty DOUBLE, IN pickQty DOUBLE, IN packQty DOUBLE, IN dispatchQty DOUBLE, IN returnQty DECIMAL(18,4), IN generatedSupplyOrderID BIGINT,
  IN generatedProductionOrderID INT, IN transactionFulfillmentOrderDetailID BIGINT)
-- A fulfillment line for the supply order line (its item, code, unit, rate, price, quantity and required date), under the id given when it is not yet taken;
-- a generated order id of 0 means none
INSERT INTO TransactionFulfillmentOrderDetail (TransactionFulfillmentOrderDetailID, TransactionFulfillmentOrderID, TransactionSupplyOrderDetailID, ItemID, OrderItemCode,
  OrderPurchaseUnitCode, OrderItemConvRate, OrderSaleUnitPrice, RequiredDate, FulfillmentDetailStatus, OrderQty, BackorderQty, CommitedQty, PickQty, PackQty, DispatchQty, ReturnQty,
  GeneratedSupplyOrderID, HasGeneratedSupplyOrder, GeneratedProductionOrderID, HasGeneratedProductionOrder)
SELECT IF(transactionFulfillmentOrderDetailID > 0 AND NOT EXISTS (SELECT 1 FROM TransactionFulfillmentOrderDetail x WHERE x.TransactionFulfillmentOrderDetailID = transactionFulfillmentOrderDetailID),
    transactionFulfillmentOrderDetailID, NULL), transactionFulfillmentOrderID, d.TransactionSupplyOrderDetailID, d.ItemID, d.sItem_cd, d.sSellUnit_cd, d.fConversionRate,
  d.mSellUnitPrice_amt, o.iRequired_dt, IFNULL(fulfillmentDetailStatus, 0), d.fOrdered_qty, IFNULL(backorderQty, 0), IFNULL(commitedQty, 0), IFNULL(pickQty, 0), IFNULL(packQty, 0),
  IFNULL(dispatchQty, 0), IFNULL(returnQty, 0), NULLIF(generatedSupplyOrderID, 0), IFNULL(generatedSupplyOrderID, 0) <> 0, NULLIF(generatedProductionOrderID, 0),
  IFNULL(generatedProductionOrderID, 0) <> 0
FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID;
