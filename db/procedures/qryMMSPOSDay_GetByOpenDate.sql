CREATE PROCEDURE qryMMSPOSDay_GetByOpenDate(IN entityID BIGINT, IN openDate DATETIME)
SELECT p.* FROM POSDay p WHERE p.EntityID = entityID AND p.OpenDate = openDate ORDER BY p.POSDayID DESC;
