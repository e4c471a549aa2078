CREATE PROCEDURE qryMMSTransactionCashDetailExport_Insert(IN entityID BIGINT, IN startTransactionPurchaseJournalID BIGINT, IN endTransactionPurchaseJournalID BIGINT, IN accountingSystemName VARCHAR(100))
-- the store's daily cash detail rows of the ID range are marked as exported to the accounting system
INSERT INTO TransactionCashDetailExport (EntityID, TransactionCashDetailID, AccountingSystemName, ExportDate)
SELECT d.EntityID, d.TransactionCashDetailID, accountingSystemName, NOW() FROM TransactionCashDetail d
WHERE d.EntityID = entityID AND d.TransactionCashDetailID >= startTransactionPurchaseJournalID AND d.TransactionCashDetailID <= endTransactionPurchaseJournalID
  AND NOT EXISTS (SELECT 1 FROM TransactionCashDetailExport x WHERE x.TransactionCashDetailID = d.TransactionCashDetailID AND x.AccountingSystemName = accountingSystemName);
