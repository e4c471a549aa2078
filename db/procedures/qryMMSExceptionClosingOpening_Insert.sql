CREATE PROCEDURE qryMMSExceptionClosingOpening_Insert(IN entityID BIGINT, IN registerNumber INT, IN polledDate DATETIME, IN polledAmount DOUBLE, IN clerkID BIGINT, IN clerkName VARCHAR(100))
-- a register's closing amount, waiting for the next opening
INSERT INTO ExceptionLog (ExceptionCode, EntityID, RegisterNumber, PolledDate, PolledAmount, ClerkID, ClerkName)
VALUES ('ClosingOpening', entityID, registerNumber, polledDate, polledAmount, clerkID, clerkName);
