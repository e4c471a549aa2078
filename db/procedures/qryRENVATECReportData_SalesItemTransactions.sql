CREATE PROCEDURE qryRENVATECReportData_SalesItemTransactions(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the store's sales items sold between the dates with their department (SalesItemReportDept), quantity and sales excluding tax
SELECT t.SalesItemID, i.ItemCode, i.Description, d.SalesItemDept AS SalesItemReportDept, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS NetSales
FROM TransactionSalesItem t LEFT JOIN SalesItem i ON i.SalesItemID = t.SalesItemID LEFT JOIN SalesItemDept d ON d.SalesItemDeptID = i.SalesItemDeptID
WHERE t.EntityID = entityID AND t.TransactionTime >= startDate AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY
GROUP BY t.SalesItemID, i.ItemCode, i.Description, d.SalesItemDept ORDER BY d.SalesItemDept, i.ItemCode;
