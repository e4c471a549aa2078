CREATE PROCEDURE qryMMSBankingVoucherRecon_ListByEntityIdAndDate(IN entityID BIGINT, IN transactionDate DATETIME, IN bankingCloseId BIGINT)
SELECT r.* FROM BankingVoucherRecon r WHERE r.EntityID = entityID AND DATE(r.TransactionDate) = DATE(transactionDate) AND r.BankingCloseID = bankingCloseId
ORDER BY r.VoucherType, r.BankingVoucherReconID;
