CREATE PROCEDURE qryMMSItemBalance_GetByEntityIDWeek_NoLock(IN itemId BIGINT, IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
-- The same balance, read without taking locks (MariaDB's plain SELECT takes none).
CALL qryMMSItemBalance_GetByEntityIDWeek(itemId, entityId, fiscalYear, startDate, endDate);
