DROP PROCEDURE IF EXISTS qryRENVATECSessionCommandResponse_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECSessionCommandResponse_Insert(IN sessionCommandID BIGINT, IN entityID BIGINT, IN machineID BIGINT, IN responseID BIGINT, IN responseDate DATETIME, IN response TEXT, IN status INT, OUT id INT)
BEGIN
  INSERT INTO SessionCommandResponse (SessionCommandID, EntityID, MachineID, ResponseID, ResponseDate, Response, Status) VALUES (sessionCommandID, entityID, machineID, responseID, responseDate, response, status);
  SET id = LAST_INSERT_ID();
END//
DELIMITER ;
