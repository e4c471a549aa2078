CREATE PROCEDURE qryMMSPOSShift_ListUnclosedShifts(IN pOSType VARCHAR(20), IN entityID BIGINT, IN currentDay INT)
SELECT s.* FROM POSShift s WHERE s.POSType = pOSType AND s.EntityID = entityID AND s.CurrentDay = currentDay AND s.MarkerType = 0 AND s.CloseDate IS NULL ORDER BY s.OpenDate;
