DELIMITER //
CREATE PROCEDURE qryRENVATECSession_SendMachineCommand(IN entityId INT, IN serviceType VARCHAR(50), IN commandType VARCHAR(50), IN commandText VARCHAR(1000),
  IN preventDuplicates INT, IN multiCommand TINYINT UNSIGNED, OUT newId INT)
BEGIN
  SET newId = NULL;
  -- With preventDuplicates, the same command still waiting for the machine is handed back instead.
  IF preventDuplicates <> 0 THEN
    SET newId = (SELECT s.SessionCommandID FROM SessionCommand s WHERE s.EntityID = entityId AND s.ServiceType = serviceType AND s.CommandType = commandType
      AND s.CommandText = commandText AND s.Status = 0 ORDER BY s.SessionCommandID DESC LIMIT 1);
  END IF;
  IF newId IS NULL THEN
    INSERT INTO SessionCommand (EntityID, ServiceType, CommandType, CommandText, MultiCommand, IssuedDate) VALUES (entityId, serviceType, commandType, commandText, multiCommand, NOW());
    SET newId = LAST_INSERT_ID();
  END IF;
END//
DELIMITER ;
