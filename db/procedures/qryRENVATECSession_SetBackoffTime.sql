CREATE PROCEDURE qryRENVATECSession_SetBackoffTime(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN minutes INT)
UPDATE Session s SET s.BackoffTime = NOW() + INTERVAL minutes MINUTE WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
