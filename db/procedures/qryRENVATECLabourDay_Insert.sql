DROP PROCEDURE IF EXISTS qryRENVATECLabourDay_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECLabourDay_Insert(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN literalTime DATETIME)
BEGIN
  INSERT INTO LabourDay (EntityID, StartTime, EndTime, LiteralTime) VALUES (entityID, startTime, endTime, literalTime);
  SELECT LAST_INSERT_ID() AS LabourDayID;
END//
DELIMITER ;
