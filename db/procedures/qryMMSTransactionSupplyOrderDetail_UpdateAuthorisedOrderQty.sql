CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdateAuthorisedOrderQty(IN id BIGINT)
-- The line's authorised quantity becomes what it orders.
UPDATE TransactionSupplyOrderDetail d SET d.AuthorisedOrderQty = d.fOrdered_qty WHERE d.TransactionSupplyOrderDetailID = id;
