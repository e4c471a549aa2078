DROP PROCEDURE IF EXISTS GetEntityIdFromMachineId;
DELIMITER //
CREATE PROCEDURE GetEntityIdFromMachineId(IN selectSQL TEXT, IN machineId VARCHAR(100), IN serviceType VARCHAR(50))
BEGIN
  -- selectSQL: the caller's query of the machine's entity, its @-named values bound to the ones given
  SET @machineId = machineId, @serviceType = serviceType;
  EXECUTE IMMEDIATE selectSQL;
END//
DELIMITER ;
