CREATE PROCEDURE qryMMSTransactionCashDetailExport_GapByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN accountingSystemName VARCHAR(100))
-- the days of the range whose cash detail the accounting system has not had
SELECT d.TransactionCashDetailID, d.TransactionDate FROM TransactionCashDetail d
WHERE d.EntityID = entityID AND d.TransactionDate >= DATE(startDate) AND d.TransactionDate <= endDate
  AND NOT EXISTS (SELECT 1 FROM TransactionCashDetailExport x WHERE x.TransactionCashDetailID = d.TransactionCashDetailID AND x.AccountingSystemName = accountingSystemName)
ORDER BY d.TransactionDate;
