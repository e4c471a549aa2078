DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_FromWebService_StartShift;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_FromWebService_StartShift(IN entityID BIGINT, IN employeeID BIGINT, IN actualStartTime DATETIME,
  IN vicinityMinutes DOUBLE, IN payRate DOUBLE, IN jobId INT, IN shiftInfo TEXT, IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  -- the employee starts the rostered shift that begins within vicinityMinutes of the punch (paid from its rostered start), or a new one
  DECLARE rostered BIGINT;
  SET rostered = (SELECT MIN(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employeeID
    AND s.StartTime IS NULL AND ABS(TIMESTAMPDIFF(SECOND, s.RostStartTime, actualStartTime)) <= vicinityMinutes * 60);
  IF rostered IS NOT NULL THEN
    UPDATE AttendShift s SET s.StartTime = actualStartTime, s.PayStartTime = s.RostStartTime, s.PayRate = payRate, s.JobID = jobId, s.Info = shiftInfo,
      s.Source = 'WebService', s.Updated = utcNow, s.UpdatedBy = userID
    WHERE s.AttendShiftID = rostered;
  ELSE
    INSERT INTO AttendShift (EntityID, EmployeeID, JobID, LabourDay, StartTime, PayStartTime, PayRate, Info, Source, Updated, UpdatedBy)
    VALUES (entityID, employeeID, jobId, DATE(actualStartTime), actualStartTime, actualStartTime, payRate, shiftInfo, 'WebService', utcNow, userID);
  END IF;
END//
DELIMITER ;
