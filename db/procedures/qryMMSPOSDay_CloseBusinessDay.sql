CREATE PROCEDURE qryMMSPOSDay_CloseBusinessDay(IN posType VARCHAR(20), IN entityID BIGINT, IN businessDay DATETIME, IN currentDay INT, IN closeDate DATETIME)
UPDATE POSDay p SET p.CloseDate = closeDate, p.BusinessDay = businessDay WHERE p.POSType = posType AND p.EntityID = entityID AND p.CurrentDay = currentDay;
