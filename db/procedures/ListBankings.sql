CREATE PROCEDURE ListBankings(IN entityId BIGINT, IN businessDay DATETIME, IN bankingTypeId BIGINT)
SELECT b.* FROM Banking b WHERE b.EntityID = entityId AND DATE(b.TransactionDate) = DATE(businessDay) AND b.BankingTypeID = bankingTypeId ORDER BY b.BankingID;
