CREATE PROCEDURE qryRENVATECBankingClose_ListByBusinessDateRange(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT c.* FROM BankingClose c WHERE c.EntityID = entityId AND c.BankingDate >= DATE(startDate) AND c.BankingDate < DATE(endDate) + INTERVAL 1 DAY ORDER BY c.BankingDate;
