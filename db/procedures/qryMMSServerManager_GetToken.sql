DROP PROCEDURE IF EXISTS qryMMSServerManager_GetToken;
DELIMITER //
-- The token of an instance number goes to the first server that asks while no one holds it; the server that
-- held it last before another takes it is the senior server, whose queue tokens the new holder clears.
CREATE PROCEDURE qryMMSServerManager_GetToken(IN machineName VARCHAR(100), IN startingUp BOOLEAN, IN instanceNo SMALLINT, OUT tokenHolder VARCHAR(100), OUT readToken BOOLEAN, OUT seniorServerName VARCHAR(100))
BEGIN
  INSERT IGNORE INTO ServerManager (InstanceNo) VALUES (instanceNo);
  SET seniorServerName = (SELECT s.LastTokenHolder FROM ServerManager s WHERE s.InstanceNo = instanceNo AND s.TokenHolder IS NULL AND s.LastTokenHolder <> machineName);
  UPDATE ServerManager s SET s.TokenHolder = machineName, s.LastTokenHolder = machineName, s.StartedUp = startingUp, s.ShutDown = FALSE, s.TokenTime = NOW()
  WHERE s.InstanceNo = instanceNo AND s.TokenHolder IS NULL;
  SELECT s.TokenHolder, s.TokenHolder = machineName INTO tokenHolder, readToken FROM ServerManager s WHERE s.InstanceNo = instanceNo;
END//
DELIMITER ;
