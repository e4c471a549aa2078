CREATE PROCEDURE qryMMSTransactionCashDetailExport_CountByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN accountingSystemName VARCHAR(100))
SELECT COUNT(*) AS ExportCount FROM TransactionCashDetailExport x JOIN TransactionCashDetail d ON d.TransactionCashDetailID = x.TransactionCashDetailID
WHERE x.EntityID = entityID AND x.AccountingSystemName = accountingSystemName AND d.TransactionDate >= DATE(startDate) AND d.TransactionDate <= endDate;
