DROP PROCEDURE IF EXISTS qryMMSEntityTime_ListByEntityID;
CREATE PROCEDURE qryMMSEntityTime_ListByEntityID(IN entityID BIGINT)
SELECT t.EntityID, t.DayOfWeek FROM EntityTime t WHERE t.EntityID = entityID ORDER BY t.DayOfWeek;
