DELIMITER //
CREATE PROCEDURE qryMMSMXDayShiftMarker_DeleteDaysAndShiftsByDateRange(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
BEGIN
  -- The markers, trading days (with their shifts) and shifts of the range, before they are written again.
  DELETE m FROM MXDayShiftMarker m WHERE m.EntityID = entityId AND m.MarkerDateTime >= startDate AND m.MarkerDateTime < endDate;
  DELETE s, d FROM MXDay d LEFT JOIN MXDayShift s ON s.MXDayID = d.MXDayID WHERE d.EntityID = entityId AND d.DayOpen < endDate AND d.DayClose > startDate;
  DELETE t FROM MXShift t WHERE t.EntityID = entityId AND t.ShiftOpen >= startDate AND t.ShiftOpen < endDate;
END//
DELIMITER ;
