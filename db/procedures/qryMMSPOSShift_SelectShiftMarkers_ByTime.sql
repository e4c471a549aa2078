CREATE PROCEDURE qryMMSPOSShift_SelectShiftMarkers_ByTime(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
SELECT s.POSShiftID, s.OpenDate AS MarkerTime FROM POSShift s WHERE s.EntityID = entityID AND s.MarkerType = 2 AND s.OpenDate > startTime AND s.OpenDate < endTime ORDER BY s.OpenDate;
