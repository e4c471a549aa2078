CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_Delete(IN id BIGINT)
DELETE FROM TransactionSupplyOrderDetail WHERE TransactionSupplyOrderDetailID = id;
