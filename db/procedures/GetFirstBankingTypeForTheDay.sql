CREATE PROCEDURE GetFirstBankingTypeForTheDay(IN entityId BIGINT, IN businessDay DATETIME)
SELECT b.BankingTypeID FROM Banking b WHERE b.EntityID = entityId AND DATE(b.TransactionDate) = DATE(businessDay) ORDER BY b.CreateDate, b.BankingID LIMIT 1;
