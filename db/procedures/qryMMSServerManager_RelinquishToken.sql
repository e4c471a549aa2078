CREATE PROCEDURE qryMMSServerManager_RelinquishToken(IN machineName VARCHAR(100), IN shuttingDown BOOLEAN, IN instanceNo SMALLINT)
UPDATE ServerManager s SET s.TokenHolder = NULL, s.ShutDown = shuttingDown, s.TokenTime = NOW() WHERE s.InstanceNo = instanceNo AND s.TokenHolder = machineName;
