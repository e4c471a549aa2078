DROP PROCEDURE IF EXISTS qryRENVATECSession_SendSingleMachineCommand;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_SendSingleMachineCommand(IN entityId INT, IN serviceType VARCHAR(50), IN commandType VARCHAR(50), IN commandText VARCHAR(1000), IN multiCommand TINYINT UNSIGNED, IN sessionCommandId INT, OUT newId INT)
BEGIN
  -- the named command of the store is sent again with this text; a store without it gets a new one
  SET newId = (SELECT c.SessionCommandID FROM SessionCommand c WHERE c.SessionCommandID = sessionCommandId AND c.EntityID = entityId);
  IF newId IS NULL THEN
    INSERT INTO SessionCommand (EntityID, ServiceType, CommandType, CommandText, MultiCommand, IssuedDate) VALUES (entityId, serviceType, commandType, commandText, multiCommand, NOW());
    SET newId = LAST_INSERT_ID();
  ELSE
    UPDATE SessionCommand c SET c.ServiceType = serviceType, c.CommandType = commandType, c.CommandText = commandText, c.MultiCommand = multiCommand, c.Status = 0, c.IssuedDate = NOW(), c.ClearedDate = NULL
    WHERE c.SessionCommandID = newId;
  END IF;
END//
DELIMITER ;
