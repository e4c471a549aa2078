CREATE PROCEDURE qryRENVATECCashOverUnder_Adjust(IN entityId BIGINT, IN oldTransactionDate DATETIME, IN oldAmount DOUBLE, IN userName VARCHAR(256), IN comment VARCHAR(500))
-- one adjustment of the day's cash over/under, by the user, with its reason
INSERT INTO CashOverUnder (EntityID, TransactionDate, Amount, UserName, Comment) VALUES (entityId, oldTransactionDate, oldAmount, userName, comment);
