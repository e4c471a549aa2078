CREATE PROCEDURE qryMMSPOSShift_GetPreviousShiftByCashierAndTime(IN entityID BIGINT, IN clerkID INT, IN clerkname VARCHAR(100), IN dateValue DATETIME)
SELECT s.* FROM POSShift s WHERE s.EntityID = entityID AND s.ClerkID = clerkID AND s.ClerkName = clerkname AND s.MarkerType = 0 AND s.OpenDate < dateValue ORDER BY s.OpenDate DESC LIMIT 1;
