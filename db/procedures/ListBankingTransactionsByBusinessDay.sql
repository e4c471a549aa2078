CREATE PROCEDURE ListBankingTransactionsByBusinessDay(IN entityID BIGINT, IN bankingID BIGINT, IN businessDay DATETIME)
SELECT t.* FROM BankingTransaction t
WHERE t.EntityID = entityID AND t.BankingID = bankingID AND t.BusinessDay = DATE(businessDay) ORDER BY t.TransactionDate, t.BankingTransactionID;
