CREATE PROCEDURE IsBankingTransactionsCreatedForCashDeposit(IN entityId BIGINT, IN transactionCashDepositId BIGINT, IN receiptNo VARCHAR(50))
SELECT COUNT(*) FROM BankingTransaction t WHERE t.EntityID = entityId AND t.TransactionCashDepositID = transactionCashDepositId AND t.ReceiptNo <=> receiptNo;
