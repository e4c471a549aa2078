CREATE PROCEDURE IsBankingTransactionsCreatedForControlInfo(IN entityId BIGINT, IN transactionControlInfoId BIGINT, IN receiptNo VARCHAR(50))
SELECT COUNT(*) FROM BankingTransaction t WHERE t.EntityID = entityId AND t.TransactionControlInfoID = transactionControlInfoId AND t.ReceiptNo <=> receiptNo;
