CREATE PROCEDURE qryMMSPOSShift_ListUnclosedShift(IN pOSType VARCHAR(20), IN entityID BIGINT, IN currentDay INT, IN clerkID INT, IN clerkName VARCHAR(100))
SELECT s.* FROM POSShift s WHERE s.POSType = pOSType AND s.EntityID = entityID AND s.CurrentDay = currentDay AND s.ClerkID = clerkID AND s.ClerkName = clerkName AND s.MarkerType = 0 AND s.CloseDate IS NULL ORDER BY s.OpenDate;
