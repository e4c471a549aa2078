DROP PROCEDURE IF EXISTS qryRENVATECLabourShift_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECLabourShift_Insert(IN labourDayID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN description VARCHAR(50))
BEGIN
  INSERT INTO LabourShift (LabourDayID, StartTime, EndTime, Description) VALUES (labourDayID, startTime, endTime, description);
  SELECT LAST_INSERT_ID() AS LabourShiftID;
END//
DELIMITER ;
