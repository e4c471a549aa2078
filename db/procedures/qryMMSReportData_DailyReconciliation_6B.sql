-- the store's item sales of the business day per service type (revenue centre)
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_6B(IN entityID INT, IN dateValue DATETIME)
SELECT t.RevenueCentreID, r.RevenueCentre, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales_Incl_GST, SUM(t.Sales_Excl_GST) AS Sales_Excl_GST
FROM TransactionSalesItem t LEFT JOIN RevenueCentre r ON r.RevenueCentreID = t.RevenueCentreID
WHERE t.EntityID = entityID AND DATE(t.BusinessDay) = DATE(dateValue)
GROUP BY t.RevenueCentreID, r.RevenueCentre ORDER BY t.RevenueCentreID;
