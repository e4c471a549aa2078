DROP PROCEDURE IF EXISTS qryRENVATECSession_SendMachineCommand;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_SendMachineCommand(IN entityId INT, IN serviceType VARCHAR(50), IN commandType VARCHAR(50), IN commandText VARCHAR(1000), IN preventDuplicates INT, IN multiCommand TINYINT UNSIGNED, OUT newId INT)
BEGIN
  SET newId = NULL;
  IF preventDuplicates <> 0 THEN
    SET newId = (SELECT MAX(c.SessionCommandID) FROM SessionCommand c WHERE c.EntityID = entityId AND c.ServiceType = serviceType AND c.CommandType = commandType AND c.CommandText <=> commandText AND c.Status = 0);
  END IF;
  IF newId IS NULL THEN
    INSERT INTO SessionCommand (EntityID, ServiceType, CommandType, CommandText, MultiCommand, IssuedDate) VALUES (entityId, serviceType, commandType, commandText, multiCommand, NOW());
    SET newId = LAST_INSERT_ID();
  END IF;
END//
DELIMITER ;
