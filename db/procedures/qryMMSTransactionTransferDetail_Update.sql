CREATE PROCEDURE qryMMSTransactionTransferDetail_Update(IN transactionTransferDetailID BIGINT, IN transferUnitCost DECIMAL(19,4), IN transferQty DOUBLE, IN transferQty1 DOUBLE, IN transferQty2 DOUBLE, IN transferQty3 DOUBLE)
UPDATE TransactionTransferDetail d
SET d.TransferUnitCost = transferUnitCost, d.TransferQty = transferQty, d.TransferQty1 = transferQty1, d.TransferQty2 = transferQty2, d.TransferQty3 = transferQty3,
    d.TransferCost = transferQty * transferUnitCost
WHERE d.TransactionTransferDetailID = transactionTransferDetailID;
