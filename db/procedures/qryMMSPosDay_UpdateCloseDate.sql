CREATE PROCEDURE qryMMSPosDay_UpdateCloseDate(IN posType VARCHAR(20), IN entityID BIGINT, IN currentDay INT, IN closeDate DATETIME)
UPDATE POSDay p SET p.CloseDate = closeDate WHERE p.POSType = posType AND p.EntityID = entityID AND p.CurrentDay = currentDay;
