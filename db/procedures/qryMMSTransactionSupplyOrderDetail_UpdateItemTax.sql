CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdateItemTax(IN id BIGINT, IN itemTaxRate DOUBLE)
UPDATE TransactionSupplyOrderDetail d SET d.fTax_pc = itemTaxRate, d.iTaxableFlag = itemTaxRate <> 0 WHERE d.TransactionSupplyOrderDetailID = id;
