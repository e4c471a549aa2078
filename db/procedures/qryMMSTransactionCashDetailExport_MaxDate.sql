CREATE PROCEDURE qryMMSTransactionCashDetailExport_MaxDate(IN entityID BIGINT, IN accountingSystemName VARCHAR(100))
SELECT MAX(d.TransactionDate) AS MaxDate FROM TransactionCashDetailExport x JOIN TransactionCashDetail d ON d.TransactionCashDetailID = x.TransactionCashDetailID
WHERE x.EntityID = entityID AND x.AccountingSystemName = accountingSystemName;
