CREATE PROCEDURE qryMMSPOSShift_GetLastShiftByCashierForCurrentDay(IN entityID BIGINT, IN clerkname VARCHAR(100), IN clerkID INT, IN startOfDay DATETIME, IN endOfDay DATETIME)
SELECT s.* FROM POSShift s WHERE s.EntityID = entityID AND s.ClerkName = clerkname AND s.ClerkID = clerkID AND s.MarkerType = 0 AND s.OpenDate >= startOfDay AND s.OpenDate < endOfDay ORDER BY s.OpenDate DESC LIMIT 1;
