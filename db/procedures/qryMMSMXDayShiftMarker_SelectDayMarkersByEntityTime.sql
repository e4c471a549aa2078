DELIMITER //
CREATE PROCEDURE qryMMSMXDayShiftMarker_SelectDayMarkersByEntityTime(IN entityID BIGINT, IN markerDate DATETIME, IN markerType TINYINT UNSIGNED)
BEGIN
  -- The day markers around markerDate: the last before it (lower), the one at it (mid) and the first after it (upper).
  DECLARE lowerID, midID, upperID BIGINT;
  SET lowerID = (SELECT m.MXDayShiftMarkerID FROM MXDayShiftMarker m WHERE m.EntityID = entityID AND (m.MarkerType = markerType OR m.MarkerType NOT IN (1, 2)) AND m.MarkerDateTime < markerDate ORDER BY m.MarkerDateTime DESC LIMIT 1);
  SET midID = (SELECT m.MXDayShiftMarkerID FROM MXDayShiftMarker m WHERE m.EntityID = entityID AND (m.MarkerType = markerType OR m.MarkerType NOT IN (1, 2)) AND m.MarkerDateTime = markerDate LIMIT 1);
  SET upperID = (SELECT m.MXDayShiftMarkerID FROM MXDayShiftMarker m WHERE m.EntityID = entityID AND (m.MarkerType = markerType OR m.MarkerType NOT IN (1, 2)) AND m.MarkerDateTime > markerDate ORDER BY m.MarkerDateTime LIMIT 1);
  SELECT lowerID IS NOT NULL AS LowerBoundExists, l.MarkerDateTime AS LowerMarker, l.PosCalendarDay AS LowerPosCalendarDay,
         midID IS NOT NULL AS MidBoundExists, d.MarkerDateTime AS MidMarker, d.PosCalendarDay AS MidPosCalendarDay,
         upperID IS NOT NULL AS UpperBoundExists, u.MarkerDateTime AS UpperMarker, u.PosCalendarDay AS UpperPosCalendarDay
  FROM (SELECT 1 AS one) x LEFT JOIN MXDayShiftMarker l ON l.MXDayShiftMarkerID = lowerID LEFT JOIN MXDayShiftMarker d ON d.MXDayShiftMarkerID = midID
    LEFT JOIN MXDayShiftMarker u ON u.MXDayShiftMarkerID = upperID;
END//
DELIMITER ;
