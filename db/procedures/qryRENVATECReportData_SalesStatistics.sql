CREATE PROCEDURE qryRENVATECReportData_SalesStatistics(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the store's items sold and sales from startDate to endDate by sales item department (its text names the statistic)
SELECT d.SalesItemDept, d.Description AS SalesItemReportDept, d.ShowQuantity, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS NetSales, SUM(t.Sales_Incl_GST) AS TotalSales
FROM TransactionSalesItem t JOIN SalesItem i ON i.SalesItemID = t.SalesItemID JOIN SalesItemDept d ON d.SalesItemDeptID = i.SalesItemDeptID
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(startDate) AND DATE(endDate)
GROUP BY d.SalesItemDeptID, d.SalesItemDept, d.Description, d.ShowQuantity ORDER BY d.SortCode, d.SalesItemDept;
