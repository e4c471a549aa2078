CREATE PROCEDURE qryRENVATECMonitor_GetByUserIdServiceStatus(IN userId INT, IN inUseOnly BOOLEAN, IN timeForUser BOOLEAN, IN includeSystemFunctions BOOLEAN, IN serviceTypeFilter TEXT, IN statusFilter TEXT, IN groupBy INT)
-- the monitors of the user's entities; filters are comma-separated lists (empty: all); times in the entity's local time when asked; grouped by entity (0) or by service (else)
SELECT m.EntityID, e.Entity, e.StoreNumber, m.ServiceType, m.ServiceFunction, m.Data, m.Status, m.WarningMinThreshold, m.WarningMaxThreshold, m.ErrorMinThreshold, m.ErrorMaxThreshold,
  m.RestrictToTradingTimes, m.AlarmActive, m.ReactivateAlarm, m.InUse, m.AlarmWarningRepeatHours, m.AlarmErrorRepeatHours,
  IF(timeForUser, m.LastUpdated + INTERVAL ROUND(IFNULL(z.TimeZoneOffset, 0) * 60) MINUTE, m.LastUpdated) AS LastUpdated
FROM EntityMonitor m JOIN EntityUser u ON u.EntityID = m.EntityID AND u.UserID = userId
LEFT JOIN Entity e ON e.EntityID = m.EntityID LEFT JOIN TimeZoneOffsets z ON z.EntityId = m.EntityID
WHERE (NOT inUseOnly OR m.InUse = 1)
  AND (includeSystemFunctions OR m.ServiceType NOT IN ('ServerManager', 'Server Manager'))
  AND (IFNULL(serviceTypeFilter, '') = '' OR FIND_IN_SET(m.ServiceType, serviceTypeFilter) > 0)
  AND (IFNULL(statusFilter, '') = '' OR FIND_IN_SET(m.Status, REPLACE(statusFilter, ' ', '')) > 0)
ORDER BY CASE WHEN groupBy = 0 THEN m.EntityID END, m.ServiceType, m.EntityID, m.ServiceFunction;
