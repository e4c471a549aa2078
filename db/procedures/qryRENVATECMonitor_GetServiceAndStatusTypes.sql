DROP PROCEDURE IF EXISTS qryRENVATECMonitor_GetServiceAndStatusTypes;
DELIMITER //
CREATE PROCEDURE qryRENVATECMonitor_GetServiceAndStatusTypes(IN userID BIGINT, IN includeSystemFunctions INT)
BEGIN
  -- the service types monitored at the user's entities (the server manager's only when system functions are included), then the alarm statuses
  SELECT DISTINCT m.ServiceType FROM EntityMonitor m JOIN EntityUser u ON u.EntityID = m.EntityID AND u.UserID = userID
  WHERE includeSystemFunctions <> 0 OR m.ServiceType NOT IN ('ServerManager', 'Server Manager') ORDER BY m.ServiceType;
  SELECT s.Status, s.StatusName FROM (SELECT 2 AS Status, 'Critical' AS StatusName UNION ALL SELECT 1, 'Warning' UNION ALL SELECT 0, 'Ok'
    UNION ALL SELECT -1, 'Offline' UNION ALL SELECT -2, 'Unknown' UNION ALL SELECT -3, 'Information') s ORDER BY s.Status DESC;
END//
DELIMITER ;
