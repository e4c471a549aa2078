-- Whether a transfer between the two stores with the same transfer and received dates is stored already.
CREATE PROCEDURE TransactionTransfer_CheckTransferExists(IN fromEntityID BIGINT, IN toEntityID BIGINT, IN transferDate DATETIME, IN receivedDate DATETIME)
SELECT EXISTS (SELECT 1 FROM TransactionTransfer t WHERE t.FromEntityID = fromEntityID AND t.ToEntityID = toEntityID AND t.TransferDate = transferDate AND t.ReceiveDate = receivedDate) AS TransferExists;
