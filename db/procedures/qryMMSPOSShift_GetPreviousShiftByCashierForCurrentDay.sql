CREATE PROCEDURE qryMMSPOSShift_GetPreviousShiftByCashierForCurrentDay(IN entityID BIGINT, IN clerkname VARCHAR(100), IN clerkID INT, IN currentDay INT)
SELECT s.* FROM POSShift s WHERE s.EntityID = entityID AND s.ClerkName = clerkname AND s.ClerkID = clerkID AND s.CurrentDay = currentDay AND s.MarkerType = 0 ORDER BY s.OpenDate DESC LIMIT 1;
