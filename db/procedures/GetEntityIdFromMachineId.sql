DROP PROCEDURE IF EXISTS GetEntityIdFromMachineId;
DELIMITER //
CREATE PROCEDURE GetEntityIdFromMachineId(IN value1 TEXT, IN machineId VARCHAR(100), IN serviceType VARCHAR(50))
BEGIN
  -- value1: the caller's query of the machine's entity, its @-named values bound to the ones given
  SET @machineId = machineId, @serviceType = serviceType;
  EXECUTE IMMEDIATE value1;
END//
DELIMITER ;
