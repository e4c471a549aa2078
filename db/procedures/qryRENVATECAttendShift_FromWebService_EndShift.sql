DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_FromWebService_EndShift;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_FromWebService_EndShift(IN entityID BIGINT, IN employeeID BIGINT, IN actualEndTime DATETIME,
  IN vicinityMinutes DOUBLE, IN shiftInfo TEXT, IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  -- the employee's open shift at the entity ends; paid to its rostered end when the punch is within vicinityMinutes of it
  DECLARE openShift BIGINT;
  SET openShift = (SELECT MAX(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employeeID
    AND s.StartTime <= actualEndTime AND s.EndTime IS NULL);
  UPDATE AttendShift s SET s.EndTime = actualEndTime,
    s.PayEndTime = IF(ABS(TIMESTAMPDIFF(SECOND, s.RostEndTime, actualEndTime)) <= vicinityMinutes * 60, s.RostEndTime, actualEndTime),
    s.Info = IFNULL(shiftInfo, s.Info), s.Updated = utcNow, s.UpdatedBy = userID
  WHERE s.AttendShiftID = openShift;
END//
DELIMITER ;
