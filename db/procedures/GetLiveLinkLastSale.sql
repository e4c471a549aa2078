CREATE PROCEDURE GetLiveLinkLastSale(IN entityID BIGINT)
-- the store's latest transaction: its time, register, net sales and customers
SELECT s.EntityID, s.TransactionDate AS LastSale, s.RegisterNumber, s.NetSales, s.CustomerCount
FROM TransactionSummary s WHERE s.EntityID = entityID ORDER BY s.TransactionDate DESC, s.TransactionSummaryID DESC LIMIT 1;
