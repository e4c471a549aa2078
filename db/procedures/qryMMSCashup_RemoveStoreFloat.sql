CREATE PROCEDURE qryMMSCashup_RemoveStoreFloat(IN calendarDay DATETIME, IN entityID BIGINT, IN floatNumber INT)
UPDATE StoreFloat f SET f.RemovedDay = calendarDay WHERE f.EntityID = entityID AND f.FloatNumber = floatNumber AND f.RemovedDay IS NULL;
