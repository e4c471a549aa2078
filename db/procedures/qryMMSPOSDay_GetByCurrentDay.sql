CREATE PROCEDURE qryMMSPOSDay_GetByCurrentDay(IN entityID BIGINT, IN currentDay INT)
SELECT * FROM POSDay WHERE POSDay.EntityID = entityID AND POSDay.CurrentDay = currentDay ORDER BY POSDay.POSDayID DESC;
