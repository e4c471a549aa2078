DROP PROCEDURE IF EXISTS qryRENVATECSession_CheckConfig;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_CheckConfig(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN entityId INT, IN posType VARCHAR(50), IN clientIP VARCHAR(50))
BEGIN
  -- the machine records the store's POS type and its address; the store's configuration row comes first, the machine's session second
  UPDATE Session s SET s.PosType = posType, s.ClientIP = clientIP WHERE s.MachineID = machineId AND s.ServiceType = serviceType AND s.EntityID = entityId;
  SELECT c.EntityID, c.POSSystem AS PosType, c.IPAddress AS ClientIP, 0 AS SortOrder FROM PollConfiguration c WHERE c.EntityID = entityId
  UNION ALL
  SELECT s.EntityID, s.PosType, s.ClientIP, 1 FROM Session s WHERE s.MachineID = machineId AND s.ServiceType = serviceType AND s.EntityID = entityId
  ORDER BY SortOrder;
END//
DELIMITER ;
