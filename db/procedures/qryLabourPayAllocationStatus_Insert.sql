DROP PROCEDURE IF EXISTS qryLabourPayAllocationStatus_Insert;
DELIMITER //
CREATE PROCEDURE qryLabourPayAllocationStatus_Insert(IN entityId BIGINT, IN payAllocationStatus INT, IN processTime DATETIME, OUT result BIGINT)
BEGIN
  INSERT INTO LabourPayAllocationStatus (EntityId, PayAllocationStatus, ProcessTime) VALUES (entityId, payAllocationStatus, processTime);
  SET result = LAST_INSERT_ID();
END//
DELIMITER ;
