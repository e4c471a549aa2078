CREATE PROCEDURE qryMMSPOSDay_GetByDateAndEntity(IN entityID BIGINT, IN dateValue DATETIME)
SELECT p.* FROM POSDay p WHERE p.EntityID = entityID AND DATE(p.BusinessDay) = DATE(dateValue) ORDER BY p.POSDayID DESC;
