CREATE PROCEDURE qryMMSPOSDay_GetByContainedDate(IN entityID BIGINT, IN currentDate DATETIME)
SELECT p.* FROM POSDay p WHERE p.EntityID = entityID AND p.OpenDate <= currentDate AND (p.CloseDate IS NULL OR p.CloseDate >= currentDate) ORDER BY p.OpenDate DESC;
