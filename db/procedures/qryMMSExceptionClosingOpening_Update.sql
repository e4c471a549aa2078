CREATE PROCEDURE qryMMSExceptionClosingOpening_Update(IN entityID BIGINT, IN registerNumber INT, IN polledDateClosing DATETIME, IN polledDateOpening DATETIME, IN pollAmount DOUBLE, IN clerkID BIGINT, IN clerkName VARCHAR(100))
-- the register's next opening is set against the closing of that time
UPDATE ExceptionLog l SET l.OpeningDate = polledDateOpening, l.OpeningAmount = pollAmount, l.ClerkID = clerkID, l.ClerkName = clerkName
WHERE l.ExceptionCode = 'ClosingOpening' AND l.EntityID = entityID AND l.RegisterNumber = registerNumber AND l.PolledDate = polledDateClosing;
