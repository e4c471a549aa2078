DROP PROCEDURE IF EXISTS qryRENVATECSession_ActivateService;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_ActivateService(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN entityId INT)
BEGIN
  UPDATE Session s SET s.EntityID = entityId, s.Active = TRUE WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
  SELECT s.* FROM Session s WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
END//
DELIMITER ;
