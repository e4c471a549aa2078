CREATE PROCEDURE qryRENVATECBankingClose_SelectByBankingDate(IN bankingDate DATETIME, IN entityId BIGINT)
SELECT c.* FROM BankingClose c WHERE c.EntityID = entityId AND DATE(c.BankingDate) = DATE(bankingDate) ORDER BY c.BankingCloseID;
