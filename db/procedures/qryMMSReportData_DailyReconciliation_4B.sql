-- the store's sales of the business day against the takings its registers declared
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_4B(IN entityID INT, IN dateValue DATETIME)
SELECT g.GrossSales, g.RegisterSales, g.RegisterSales - g.GrossSales AS Difference
FROM (SELECT (SELECT IFNULL(SUM(s.GrossSales), 0) FROM TransactionSummary s WHERE s.EntityID = entityID AND DATE(s.TransactionDate) = DATE(dateValue)) AS GrossSales,
        (SELECT IFNULL(SUM(d.RegisterSales), 0) FROM TransactionCashDeposit d WHERE d.EntityID = entityID AND DATE(d.BusinessDay) = DATE(dateValue)) AS RegisterSales) g;
