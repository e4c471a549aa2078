CREATE PROCEDURE qryMMSItemBalance_InsertByItemIDEntityID(IN itemId BIGINT, IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT)
INSERT IGNORE INTO ItemBalance (EntityID, ItemID, FiscalYear, PeriodNo, StartDate, EndDate)
VALUES (entityId, itemId, fiscalYear, periodNo, startDate, endDate);
