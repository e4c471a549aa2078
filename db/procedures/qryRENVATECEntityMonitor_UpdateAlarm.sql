DROP PROCEDURE IF EXISTS qryRENVATECEntityMonitor_UpdateAlarm;
DELIMITER //
CREATE PROCEDURE qryRENVATECEntityMonitor_UpdateAlarm(IN entityID BIGINT, IN entityIDs TEXT, IN serviceType VARCHAR(50), IN serviceFunction VARCHAR(50), IN warningMinThreshold VARCHAR(50), IN warningMaxThreshold VARCHAR(50),
  IN errorMinThreshold VARCHAR(50), IN errorMaxThreshold VARCHAR(50), IN restrictToTradingTimes INT, IN alarmActive VARCHAR(5), IN reactivateAlarm VARCHAR(5), IN inUse INT, IN alarmWarningRepeatHours DECIMAL(9,2), IN alarmErrorRepeatHours DECIMAL(9,2))
BEGIN
  -- the alarm of the entity, or of each entity of the comma-separated list
  UPDATE EntityMonitor m SET m.WarningMinThreshold = warningMinThreshold, m.WarningMaxThreshold = warningMaxThreshold, m.ErrorMinThreshold = errorMinThreshold, m.ErrorMaxThreshold = errorMaxThreshold,
    m.RestrictToTradingTimes = restrictToTradingTimes, m.AlarmActive = alarmActive, m.ReactivateAlarm = reactivateAlarm, m.InUse = inUse, m.AlarmWarningRepeatHours = alarmWarningRepeatHours, m.AlarmErrorRepeatHours = alarmErrorRepeatHours
  WHERE m.ServiceType = serviceType AND m.ServiceFunction = serviceFunction
    AND (m.EntityID = entityID OR FIND_IN_SET(m.EntityID, REPLACE(IFNULL(entityIDs, ''), ' ', '')) > 0);
  SELECT ROW_COUNT();
END//
DELIMITER ;
