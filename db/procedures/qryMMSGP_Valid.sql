-- the store's business days of the dates that have item sales to take gross profit from
CREATE PROCEDURE qryMMSGP_Valid(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.BusinessDay, SUM(t.Sales_Excl_GST) AS Sales FROM TransactionSalesItem t
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN startDate AND endDate GROUP BY t.BusinessDay ORDER BY t.BusinessDay;
