CREATE PROCEDURE qryMMSTransactionCashAccountability_JustAuthAuthorised(IN transactionCashAccountabilityID BIGINT, IN authorisedByID BIGINT, IN authorisedBy VARCHAR(100), IN authorisedDateTime DATETIME)
UPDATE TransactionCashAccountability t SET t.AuthorisedByID = authorisedByID, t.AuthorisedBy = authorisedBy, t.AuthorisedDateTime = authorisedDateTime
WHERE t.TransactionCashAccountabilityID = transactionCashAccountabilityID;
