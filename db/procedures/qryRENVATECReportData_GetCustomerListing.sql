CREATE PROCEDURE qryRENVATECReportData_GetCustomerListing(IN entityID BIGINT, IN customerStatus INT)
-- the store's customers (customerStatus 1 active, 0 inactive, 2 all) with the time of their latest purchase
SELECT c.CustomerInformationID, c.CustomerName, c.Active, MAX(t.TransactionTime) AS LastTransactionDate
FROM CustomerInformation c LEFT JOIN TransactionSalesItem t ON t.CustomerInformationId = c.CustomerInformationID
WHERE c.EntityID = entityID AND (customerStatus = 2 OR c.Active = customerStatus)
GROUP BY c.CustomerInformationID, c.CustomerName, c.Active ORDER BY c.CustomerInformationID;
