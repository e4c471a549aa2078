CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_ClearBackOrder(IN id BIGINT, IN qty DOUBLE)
-- The line's back order is cleared by the quantity (never below none).
UPDATE TransactionSupplyOrderDetail d SET d.fBackorder_qty = GREATEST(d.fBackorder_qty - qty, 0) WHERE d.TransactionSupplyOrderDetailID = id AND d.fBackorder_qty > 0;
