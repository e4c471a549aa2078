CREATE PROCEDURE qryMMSMXDayRules_SetRuleByEntityID(IN entityID BIGINT, IN type INT, IN startTime DATETIME, IN endTime DATETIME, IN continuous INT, IN daysInAdvance INT, IN maxShiftsPerDay INT, IN calendarDayRule INT, IN shiftNames VARCHAR(500), IN calendarDayOffset INT, IN populateMissingMarkers BOOLEAN, IN priorDaysToFix INT)
INSERT INTO MXDayRules (EntityID, Type, StartTime, EndTime, Continuous, DaysInAdvance, MaxShiftsPerDay, CalendarDayRule, ShiftNames, CalendarDayOffset, PopulateMissingMarkers, PriorDaysToFix)
VALUES (entityID, type, startTime, endTime, continuous, daysInAdvance, maxShiftsPerDay, calendarDayRule, shiftNames, calendarDayOffset, populateMissingMarkers, priorDaysToFix)
ON DUPLICATE KEY UPDATE Type = VALUES(Type), StartTime = VALUES(StartTime), EndTime = VALUES(EndTime), Continuous = VALUES(Continuous), DaysInAdvance = VALUES(DaysInAdvance),
  MaxShiftsPerDay = VALUES(MaxShiftsPerDay), CalendarDayRule = VALUES(CalendarDayRule), ShiftNames = VALUES(ShiftNames), CalendarDayOffset = VALUES(CalendarDayOffset),
  PopulateMissingMarkers = VALUES(PopulateMissingMarkers), PriorDaysToFix = VALUES(PriorDaysToFix);
