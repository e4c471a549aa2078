-- the store's transactions of the dates sold without tax to a named customer
CREATE PROCEDURE qryMMSTransactionSummary_ListTaxExempt(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT s.TransactionSummaryID, s.TransactionDate, s.CustomerName, s.GrossSales, s.NetSales, s.Tax FROM TransactionSummary s
WHERE s.EntityID = entityID AND s.TransactionDate >= startDate AND s.TransactionDate < endDate + INTERVAL 1 DAY AND IFNULL(s.Tax, 0) = 0 AND s.NetSales > 0 AND s.CustomerName > ''
ORDER BY s.TransactionDate;
