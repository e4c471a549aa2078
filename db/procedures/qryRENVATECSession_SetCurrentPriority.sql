CREATE PROCEDURE qryRENVATECSession_SetCurrentPriority(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN priority TINYINT UNSIGNED)
UPDATE Session s SET s.CurrentPriority = priority WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
