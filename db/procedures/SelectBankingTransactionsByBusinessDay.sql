CREATE PROCEDURE SelectBankingTransactionsByBusinessDay(IN entityId BIGINT, IN bankingId BIGINT, IN businessDayStart DATETIME, IN businessDayEnd DATETIME)
SELECT t.* FROM BankingTransaction t
WHERE t.EntityID = entityId AND t.BankingID = bankingId AND t.BusinessDay >= DATE(businessDayStart) AND t.BusinessDay <= businessDayEnd ORDER BY t.TransactionDate, t.BankingTransactionID;
