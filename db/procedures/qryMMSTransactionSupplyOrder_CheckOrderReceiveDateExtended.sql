CREATE PROCEDURE qryMMSTransactionSupplyOrder_CheckOrderReceiveDateExtended(IN transactionSupplyOrderId BIGINT)
-- The hours by which the order's vendor extends the store's receive window: its auto-receive delay at the store (none when not set)
SELECT ve.AutoReceiveDelayMinutes / 60 AS Hours FROM TransactionSupplyOrder o JOIN VendorEntity ve ON ve.VendorID = o.sVendor_cd AND ve.EntityID = o.EntityID
WHERE o.iTransaction_num = transactionSupplyOrderId
ORDER BY ve.VendorEntityID LIMIT 1;
