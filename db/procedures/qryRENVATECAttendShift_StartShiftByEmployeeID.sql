DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_StartShiftByEmployeeID;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_StartShiftByEmployeeID(IN employeeID BIGINT, IN entityID BIGINT, IN actualStartTime DATETIME, IN actualStartTime2 DATETIME,
  IN vicinityMinutes DOUBLE, IN payRate DOUBLE, IN jobId INT, IN shiftInfo TEXT, IN userID BIGINT, IN utcNow DATETIME, OUT affectedAttendShiftID BIGINT)
BEGIN
  -- the employee starts at the entity the rostered shift that begins within vicinityMinutes of the punch, or a new one
  DECLARE employee BIGINT DEFAULT employeeID;
  SET affectedAttendShiftID = (SELECT MIN(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employee
    AND s.StartTime IS NULL AND ABS(TIMESTAMPDIFF(SECOND, s.RostStartTime, actualStartTime)) <= vicinityMinutes * 60);
  IF affectedAttendShiftID IS NOT NULL THEN
    UPDATE AttendShift s SET s.StartTime = actualStartTime, s.PayStartTime = actualStartTime2, s.PayRate = payRate, s.JobID = jobId, s.Info = shiftInfo,
      s.Source = 'POS', s.Updated = utcNow, s.UpdatedBy = userID
    WHERE s.AttendShiftID = affectedAttendShiftID;
  ELSE
    INSERT INTO AttendShift (EntityID, EmployeeID, JobID, LabourDay, StartTime, PayStartTime, PayRate, Info, Source, Updated, UpdatedBy)
    SELECT entityID, employee, jobId, DATE(actualStartTime), actualStartTime, actualStartTime2, payRate, shiftInfo, 'POS', utcNow, userID
    FROM DUAL WHERE employee IS NOT NULL;
    IF ROW_COUNT() > 0 THEN SET affectedAttendShiftID = LAST_INSERT_ID(); END IF;
  END IF;
  -- the shift logged now: its row is the count the caller reads
  UPDATE AttendShift s SET s.Logged = utcNow WHERE s.AttendShiftID = affectedAttendShiftID;
END//
DELIMITER ;
