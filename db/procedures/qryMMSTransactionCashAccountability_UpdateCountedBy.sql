CREATE PROCEDURE qryMMSTransactionCashAccountability_UpdateCountedBy(IN transactionCashAccountabilityID BIGINT, IN cashAccountabilityDate DATETIME, IN reasonID BIGINT, IN reason VARCHAR(100),
  IN currencyID BIGINT, IN currency VARCHAR(50), IN countedByID BIGINT, IN countedBy VARCHAR(100), IN countedDatetime DATETIME, IN comments TEXT, IN statusCounted INT)
UPDATE TransactionCashAccountability t SET t.CashAccountabilityDate = cashAccountabilityDate, t.ReasonID = reasonID, t.Reason = reason, t.CurrencyID = currencyID, t.Currency = currency,
  t.CountedByID = countedByID, t.CountedBy = countedBy, t.CountedDateTime = countedDatetime, t.Comments = comments, t.StatusCounted = statusCounted
WHERE t.TransactionCashAccountabilityID = transactionCashAccountabilityID;
