CREATE PROCEDURE qryMMSTransactionCashAccountability_JustAuthCounted(IN transactionCashAccountabilityID BIGINT, IN countedByID BIGINT, IN countedBy VARCHAR(100), IN countedDatetime DATETIME)
UPDATE TransactionCashAccountability t SET t.CountedByID = countedByID, t.CountedBy = countedBy, t.CountedDateTime = countedDatetime
WHERE t.TransactionCashAccountabilityID = transactionCashAccountabilityID;
