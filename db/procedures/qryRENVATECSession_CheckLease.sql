CREATE PROCEDURE qryRENVATECSession_CheckLease(IN machineId VARCHAR(100), IN serviceType VARCHAR(50))
SELECT s.*, (s.LeaseExpiry > NOW()) AS LeaseValid FROM Session s WHERE s.MachineID = machineId AND s.ServiceType = serviceType;
