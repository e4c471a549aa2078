CREATE PROCEDURE qryMMSTransactionCashAccountability_UpdateAuthorisedBy(IN transactionCashAccountabilityID BIGINT, IN cashAccountabilityDate DATETIME, IN reasonID BIGINT, IN reason VARCHAR(100),
  IN currencyID BIGINT, IN currency VARCHAR(50), IN authorisedByID BIGINT, IN authorisedBy VARCHAR(100), IN authorisedDateTime DATETIME, IN comments TEXT, IN statusAuthorised INT)
UPDATE TransactionCashAccountability t SET t.CashAccountabilityDate = cashAccountabilityDate, t.ReasonID = reasonID, t.Reason = reason, t.CurrencyID = currencyID, t.Currency = currency,
  t.AuthorisedByID = authorisedByID, t.AuthorisedBy = authorisedBy, t.AuthorisedDateTime = authorisedDateTime, t.Comments = comments, t.StatusAuthorised = statusAuthorised
WHERE t.TransactionCashAccountabilityID = transactionCashAccountabilityID;
