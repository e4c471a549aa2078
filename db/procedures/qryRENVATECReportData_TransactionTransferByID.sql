CREATE PROCEDURE qryRENVATECReportData_TransactionTransferByID(IN id BIGINT)
  -- the transfer's lines, each with the transfer's header and its item's inventory unit
  SELECT t.TransactionTransferID, t.FromEntityID AS TransferFromEntityID, t.ToEntityID AS TransferToEntityID, t.TransferDate, t.ReceiveDate, t.TransferedBy, t.ReceivedBy,
    t.TransferStoreDateTime, t.ReceiveStoreDateTime, t.Comment,
    d.ItemID, d.Code, d.Description, d.TransferQty, d.TransferCost, d.TransferUnit1, d.TransferUnit2, d.TransferUnit3, d.TransferQty1, d.TransferQty2, d.TransferQty3, d.TransferUnitCost,
    i.InventoryUnit
  FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID LEFT JOIN Item i ON i.ItemID = d.ItemID
  WHERE t.TransactionTransferID = id
  ORDER BY d.TransactionTransferDetailID;
