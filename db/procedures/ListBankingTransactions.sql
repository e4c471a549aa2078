CREATE PROCEDURE ListBankingTransactions(IN entityId BIGINT, IN bankingId BIGINT, IN tradingDayOpen DATETIME, IN tradingDayClose DATETIME)
SELECT t.* FROM BankingTransaction t
WHERE t.EntityID = entityId AND t.BankingID = bankingId AND t.TransactionDate >= tradingDayOpen AND t.TransactionDate <= tradingDayClose ORDER BY t.TransactionDate, t.BankingTransactionID;
