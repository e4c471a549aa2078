CREATE PROCEDURE InsertDayValidation(IN entityID BIGINT, IN businessDay DATETIME, IN clerkID BIGINT, IN clerkName VARCHAR(100), IN validationType SMALLINT, IN transactionDate DATETIME)
-- a validation waiting to run (status 2, not defined yet)
INSERT INTO Validation (EntityID, BusinessDay, ClerkID, ClerkName, ValidationType, TransactionDate, Status) VALUES (entityID, DATE(businessDay), clerkID, clerkName, validationType, transactionDate, 2);
