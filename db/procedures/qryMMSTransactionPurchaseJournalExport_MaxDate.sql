CREATE PROCEDURE qryMMSTransactionPurchaseJournalExport_MaxDate(IN entityID BIGINT, IN accountingSystemName VARCHAR(50))
SELECT MAX(x.ExportDate) AS MaxDate FROM TransactionPurchaseJournalExport x WHERE x.EntityID = entityID AND x.AccountingSystemName = accountingSystemName;
