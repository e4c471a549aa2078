DELIMITER //
CREATE PROCEDURE qryMMSPOSDay_Insert(IN posType VARCHAR(20), IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN currentDay INT)
BEGIN
  INSERT INTO POSDay (POSType, EntityID, OpenDate, CloseDate, CurrentDay) VALUES (posType, entityID, openDate, closeDate, currentDay);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
