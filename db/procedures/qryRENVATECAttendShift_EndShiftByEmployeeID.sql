DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_EndShiftByEmployeeID;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_EndShiftByEmployeeID(IN employeeID BIGINT, IN entityID BIGINT, IN actualEndTime DATETIME, IN actualEndTime2 DATETIME,
  IN vicinityMinutes DOUBLE, IN shiftInfo TEXT, IN userID BIGINT, IN utcNow DATETIME, OUT affectedAttendShiftID BIGINT)
BEGIN
  -- the employee's open shift at the entity ends; paid to its rostered end when the punch is within vicinityMinutes of it
  DECLARE employee BIGINT DEFAULT employeeID;
  SET affectedAttendShiftID = (SELECT MAX(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employee
    AND s.StartTime <= actualEndTime AND s.EndTime IS NULL);
  UPDATE AttendShift s SET s.EndTime = actualEndTime,
    s.PayEndTime = IF(ABS(TIMESTAMPDIFF(SECOND, s.RostEndTime, actualEndTime)) <= vicinityMinutes * 60, s.RostEndTime, actualEndTime2),
    s.Info = IFNULL(shiftInfo, s.Info), s.Updated = utcNow, s.UpdatedBy = userID
  WHERE s.AttendShiftID = affectedAttendShiftID;
END//
DELIMITER ;
