CREATE PROCEDURE qryMMSTransactionSupplyOrder_FulfillmentApprove(IN transactionSupplyOrderId BIGINT, IN userName VARCHAR(100), IN applyDate DATETIME)
UPDATE TransactionSupplyOrder o SET o.sStatus = 'Open', o.iStatus_typ = 0, o.DistributionAuthorisedBy = userName, o.iApply_dt = applyDate
WHERE o.iTransaction_num = transactionSupplyOrderId AND o.sStatus = 'Hold';
