DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_InsertWithSourceEntityID;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_InsertWithSourceEntityID(IN employeeID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN source VARCHAR(50), IN entityID BIGINT,
  IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  -- a shift of the employee at the entity from the source, paid as worked
  INSERT INTO AttendShift (EntityID, EmployeeID, LabourDay, StartTime, EndTime, PayStartTime, PayEndTime, Source, Updated, UpdatedBy)
  VALUES (entityID, employeeID, DATE(startTime), startTime, endTime, startTime, endTime, source, utcNow, userID);
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
