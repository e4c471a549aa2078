CREATE PROCEDURE qryMMSEntityStatus_UpdateCurrentFiscalYear(IN entityID BIGINT, IN sFiscalYear VARCHAR(10), IN periodNo INT)
UPDATE EntityStatus s SET s.sFiscalYear = sFiscalYear, s.PeriodNo = periodNo WHERE s.EntityID = entityID;
