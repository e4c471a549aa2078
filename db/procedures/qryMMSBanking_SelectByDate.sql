CREATE PROCEDURE qryMMSBanking_SelectByDate(IN entityID BIGINT, IN bankingDate DATETIME)
SELECT b.* FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(bankingDate) ORDER BY b.BankingTypeID, b.BankingID;
