DELIMITER //
CREATE PROCEDURE qryMMSPOSDay_InsertBusinessDay(IN posType VARCHAR(20), IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN businessDay DATETIME, IN currentDay INT)
BEGIN
  INSERT INTO POSDay (POSType, EntityID, OpenDate, CloseDate, BusinessDay, CurrentDay) VALUES (posType, entityID, openDate, closeDate, businessDay, currentDay);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
