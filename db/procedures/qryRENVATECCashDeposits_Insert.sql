CREATE PROCEDURE qryRENVATECCashDeposits_Insert(IN entityID BIGINT, IN dateValue DATETIME, IN amount DOUBLE, IN userName VARCHAR(50))
INSERT INTO TransactionControlInfo (EntityID, TransactionDate, ControlInfoAmount, ClerkName) VALUES (entityID, dateValue, amount, userName);
