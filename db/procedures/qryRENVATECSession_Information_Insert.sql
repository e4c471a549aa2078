DROP PROCEDURE IF EXISTS qryRENVATECSession_Information_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECSession_Information_Insert(IN machineId VARCHAR(100), IN serviceType VARCHAR(50), IN messageType VARCHAR(50), IN messageName VARCHAR(200), IN messageDescription TEXT)
BEGIN
  INSERT INTO SessionInformation (MachineID, ServiceType, MessageType, MessageName, MessageDescription, CreatedDate) VALUES (machineId, serviceType, messageType, messageName, messageDescription, NOW());
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
