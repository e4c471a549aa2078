CREATE PROCEDURE qryRENVATECBankingEftposRecon_ListByEntityIdAndDate(IN entityID BIGINT, IN transactionDate DATETIME)
SELECT r.* FROM BankingEftposRecon r WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) ORDER BY r.CardType, r.BankingEftposReconID;
