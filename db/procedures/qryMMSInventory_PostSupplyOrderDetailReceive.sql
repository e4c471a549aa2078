CREATE PROCEDURE qryMMSInventory_PostSupplyOrderDetailReceive(IN transactionSupplyOrderDetailID BIGINT)
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, AuthorisedBy)
SELECT o.EntityID, d.ItemID, COALESCE(o.iApply_dt, NOW()), DATE(COALESCE(o.iApply_dt, NOW())), DATE(COALESCE(o.iApply_dt, NOW())) + INTERVAL 1 DAY, 'Purchase',
  (d.fShipped_qty - d.fReturned_qty) * d.fConversionRate, d.mExtended_amt, d.mExtended_amt, o.ReceivedBy
FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID;
