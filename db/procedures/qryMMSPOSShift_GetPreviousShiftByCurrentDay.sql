CREATE PROCEDURE qryMMSPOSShift_GetPreviousShiftByCurrentDay(IN entityID BIGINT, IN registerID INT, IN lCurrentDay INT)
SELECT s.* FROM POSShift s WHERE s.EntityID = entityID AND s.RegisterID = registerID AND s.CurrentDay < lCurrentDay AND s.MarkerType = 0 ORDER BY s.CurrentDay DESC, s.OpenDate DESC LIMIT 1;
