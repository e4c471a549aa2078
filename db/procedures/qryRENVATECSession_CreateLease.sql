DROP PROCEDURE IF EXISTS qryRENVATECSession_CreateLease;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_CreateLease(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN sessionKey VARCHAR(100), IN leaseMinutes INT, IN leaseIP VARCHAR(50), IN version VARCHAR(50))
BEGIN
  INSERT INTO Session (MachineID, ServiceType, SessionKey, LeaseIP, Version, LeaseDate, LeaseExpiry)
  VALUES (machineId, serviceType, sessionKey, leaseIP, version, NOW(), NOW() + INTERVAL leaseMinutes MINUTE)
  ON DUPLICATE KEY UPDATE SessionKey = VALUES(SessionKey), LeaseIP = VALUES(LeaseIP), Version = VALUES(Version), LeaseDate = VALUES(LeaseDate), LeaseExpiry = VALUES(LeaseExpiry);
  SELECT s.* FROM Session s WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
END//
DELIMITER ;
