CREATE PROCEDURE qryMMSBankingPettyCashRecon_GetByEntityDate(IN entityID BIGINT, IN transactionDate DATETIME)
SELECT r.* FROM BankingPettyCashRecon r WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) ORDER BY r.BankingPettyCashReconID;
