DELIMITER //
CREATE PROCEDURE qryMMSPOSShift_SelectDayMarkers_ByTime(IN entityID BIGINT, IN markerTime DATETIME)
BEGIN
  -- The day marker that opened the day holding markerTime, then the next two day markers after it (the day's close, then the next day's).
  SELECT s.POSShiftID, s.OpenDate AS MarkerTime FROM POSShift s WHERE s.EntityID = entityID AND s.MarkerType = 1 AND s.OpenDate <= markerTime ORDER BY s.OpenDate DESC LIMIT 1;
  SELECT s.POSShiftID, s.OpenDate AS MarkerTime FROM POSShift s WHERE s.EntityID = entityID AND s.MarkerType = 1 AND s.OpenDate > markerTime ORDER BY s.OpenDate LIMIT 1;
  SELECT s.POSShiftID, s.OpenDate AS MarkerTime FROM POSShift s WHERE s.EntityID = entityID AND s.MarkerType = 1 AND s.OpenDate > markerTime ORDER BY s.OpenDate LIMIT 1 OFFSET 1;
END//
DELIMITER ;
