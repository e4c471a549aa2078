-- The banking close of that id, or (for no id) the store's close of that banking date (its business day, or the calendar day it falls on).
CREATE PROCEDURE qryRENVATECBankingClose_Select(IN bankingDate DATETIME, IN entityId BIGINT, IN bankingCloseId BIGINT, IN useBusinessDayLogic BOOLEAN)
SELECT c.* FROM BankingClose c
WHERE IF(bankingCloseId > 0, c.BankingCloseID = bankingCloseId, c.EntityID = entityId AND IF(useBusinessDayLogic, c.BankingDate = bankingDate, DATE(c.BankingDate) = DATE(bankingDate)))
ORDER BY c.BankingCloseID;
