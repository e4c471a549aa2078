CREATE PROCEDURE qryMMSTransactionSupplyOrder_FulfillmentDispatch(IN transactionSupplyOrderId BIGINT, IN transactionFulfillmentOrderId BIGINT, IN userName VARCHAR(100), IN applyDate DATETIME)
UPDATE TransactionSupplyOrder o SET o.iStatus_typ = 1, o.TransactionFulfillmentOrderID = transactionFulfillmentOrderId, o.DistributionAuthorisedBy = COALESCE(o.DistributionAuthorisedBy, userName), o.iApply_dt = applyDate
WHERE o.iTransaction_num = transactionSupplyOrderId;
