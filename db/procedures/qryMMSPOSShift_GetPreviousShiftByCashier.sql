CREATE PROCEDURE qryMMSPOSShift_GetPreviousShiftByCashier(IN entityID BIGINT, IN clerkID BIGINT, IN clerkName VARCHAR(100), IN closeDate DATETIME)
SELECT s.* FROM POSShift s WHERE s.EntityID = entityID AND s.ClerkID = clerkID AND s.ClerkName = clerkName AND s.MarkerType = 0 AND s.CloseDate < closeDate ORDER BY s.CloseDate DESC LIMIT 1;
