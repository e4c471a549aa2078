CREATE PROCEDURE qryMMSEntityStatus_UpdateCurrentPeriod(IN entityID BIGINT, IN periodNo INT)
UPDATE EntityStatus s SET s.PeriodNo = periodNo WHERE s.EntityID = entityID;
