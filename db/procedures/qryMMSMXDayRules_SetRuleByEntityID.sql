DELIMITER //
CREATE PROCEDURE qryMMSMXDayRules_SetRuleByEntityID(IN entityID BIGINT, IN type INT, IN startTime DATETIME, IN endTime DATETIME, IN continuous INT, IN daysInAdvance INT, IN maxShiftsPerDay INT, IN calendarDayRule INT, IN shiftNames VARCHAR(500), IN calendarDayOffset INT, IN populateMissingMarkers BOOLEAN, IN priorDaysToFix INT)
BEGIN
  IF EXISTS (SELECT 1 FROM MXDayRules r WHERE r.EntityID = entityID) THEN
    UPDATE MXDayRules r SET r.Type = type, r.StartTime = startTime, r.EndTime = endTime, r.Continuous = continuous, r.DaysInAdvance = daysInAdvance, r.MaxShiftsPerDay = maxShiftsPerDay,
      r.CalendarDayRule = calendarDayRule, r.ShiftNames = shiftNames, r.CalendarDayOffset = calendarDayOffset, r.PopulateMissingMarkers = populateMissingMarkers, r.PriorDaysToFix = priorDaysToFix
    WHERE r.EntityID = entityID;
  ELSE
    INSERT INTO MXDayRules (EntityID, Type, StartTime, EndTime, Continuous, DaysInAdvance, MaxShiftsPerDay, CalendarDayRule, ShiftNames, CalendarDayOffset, PopulateMissingMarkers, PriorDaysToFix)
    VALUES (entityID, type, startTime, endTime, continuous, daysInAdvance, maxShiftsPerDay, calendarDayRule, shiftNames, calendarDayOffset, populateMissingMarkers, priorDaysToFix);
  END IF;
END//
DELIMITER ;
