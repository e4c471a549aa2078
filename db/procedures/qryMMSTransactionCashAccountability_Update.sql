CREATE PROCEDURE qryMMSTransactionCashAccountability_Update(IN transactionCashAccountabilityID BIGINT, IN cashAccountabilityDate DATETIME, IN reasonID BIGINT, IN reason VARCHAR(100),
  IN currencyID BIGINT, IN currency VARCHAR(50), IN comments TEXT)
UPDATE TransactionCashAccountability t SET t.CashAccountabilityDate = cashAccountabilityDate, t.ReasonID = reasonID, t.Reason = reason, t.CurrencyID = currencyID, t.Currency = currency, t.Comments = comments
WHERE t.TransactionCashAccountabilityID = transactionCashAccountabilityID;
