CREATE PROCEDURE qryRENVATECSession_GetEntity(IN machineId VARCHAR(100), IN serviceType VARCHAR(50))
SELECT e.EntityID, e.Entity, e.Status FROM Session s JOIN Entity e ON e.EntityID = s.EntityID WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
