CREATE PROCEDURE qryMMSBankingPettyCashRecon_GetByEntityDateRange(IN entityID BIGINT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT r.* FROM BankingPettyCashRecon r WHERE r.EntityID = entityID AND r.TransactionDate >= DATE(fromDate) AND r.TransactionDate < DATE(toDate) + INTERVAL 1 DAY ORDER BY r.TransactionDate, r.BankingPettyCashReconID;
