DROP PROCEDURE IF EXISTS qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores;
DELIMITER //
CREATE PROCEDURE qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores(IN entityId INT, IN serviceType VARCHAR(50), IN serviceFunction VARCHAR(50))
BEGIN
  -- the service's monitor rows of closed or archived stores go, open stores (all, or the one given) get theirs
  DELETE r FROM tbEntityMonitorRaw r JOIN Entity e ON e.EntityID = r.EntityId
  WHERE r.ServiceType = serviceType AND r.ServiceFunction = serviceFunction AND (IFNULL(entityId, 0) = 0 OR r.EntityId = entityId) AND e.Status IN (3, 4);
  DELETE m FROM EntityMonitor m JOIN Entity e ON e.EntityID = m.EntityID
  WHERE m.ServiceType = serviceType AND m.ServiceFunction = serviceFunction AND (IFNULL(entityId, 0) = 0 OR m.EntityID = entityId) AND e.Status IN (3, 4);
  INSERT IGNORE INTO EntityMonitor (EntityID, ServiceType, ServiceFunction)
  SELECT e.EntityID, serviceType, serviceFunction FROM Entity e WHERE (IFNULL(entityId, 0) = 0 OR e.EntityID = entityId) AND IFNULL(e.Status, 2) NOT IN (3, 4);
  INSERT IGNORE INTO tbEntityMonitorRaw (EntityId, ServiceType, ServiceFunction)
  SELECT e.EntityID, serviceType, serviceFunction FROM Entity e WHERE (IFNULL(entityId, 0) = 0 OR e.EntityID = entityId) AND IFNULL(e.Status, 2) NOT IN (3, 4);
END//
DELIMITER ;
