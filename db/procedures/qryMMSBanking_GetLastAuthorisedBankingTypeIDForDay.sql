CREATE PROCEDURE qryMMSBanking_GetLastAuthorisedBankingTypeIDForDay(OUT lastAuthorisedBankingTypeID TINYINT UNSIGNED, IN entityID BIGINT, IN selectedDate DATETIME)
SET lastAuthorisedBankingTypeID = IFNULL((SELECT MAX(b.BankingTypeID) FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(selectedDate) AND b.Completed), 0);
