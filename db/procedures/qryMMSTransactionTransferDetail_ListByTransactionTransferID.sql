CREATE PROCEDURE qryMMSTransactionTransferDetail_ListByTransactionTransferID(IN id BIGINT)
SELECT d.*, i.ItemCode, i.Description AS ItemDescription, i.InventoryUnit
FROM TransactionTransferDetail d LEFT JOIN Item i ON i.ItemID = d.ItemID
WHERE d.TransactionTransferID = id
ORDER BY d.TransactionTransferDetailID;
