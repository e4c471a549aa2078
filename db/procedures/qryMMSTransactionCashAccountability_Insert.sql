CREATE PROCEDURE qryMMSTransactionCashAccountability_Insert(IN entityID BIGINT, IN ownerEntityID BIGINT, IN entityTypeID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT, IN cashAccountabilityDate DATETIME,
  IN reasonID INT, IN amount DOUBLE, IN countedByID BIGINT, IN authorisedByID BIGINT, IN statusAuthorised BIGINT, IN statusCounted BIGINT, IN statusLocked BIGINT, IN currencyID BIGINT)
INSERT INTO TransactionCashAccountability (EntityID, OwnerEntityID, EntityTypeID, FiscalYear, PeriodNo, CashAccountabilityDate, ReasonID, Reason, Amount, CountedByID, AuthorisedByID,
  StatusAuthorised, StatusCounted, StatusLocked, CurrencyID)
SELECT entityID, ownerEntityID, entityTypeID, fiscalYear, periodNo, cashAccountabilityDate, reasonID, (SELECT r.Reason FROM CashAccountabilityReason r WHERE r.ReasonID = reasonID), amount,
  countedByID, authorisedByID, statusAuthorised, statusCounted, statusLocked, currencyID;
