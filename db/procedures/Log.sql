DROP PROCEDURE IF EXISTS Log;
DELIMITER //
CREATE PROCEDURE Log(IN updateSQL TEXT, IN entityId INT, IN serviceType VARCHAR(50), IN serviceFunction VARCHAR(50), IN rawData VARCHAR(200))
BEGIN
  -- runs the caller's update of the raw monitor data, its @-named values bound to the ones given
  SET @entityId = entityId, @serviceType = serviceType, @serviceFunction = serviceFunction, @rawData = rawData;
  EXECUTE IMMEDIATE updateSQL;
END//
DELIMITER ;
