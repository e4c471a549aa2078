DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_SaveTimePunch;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_SaveTimePunch(IN entityId BIGINT, IN employeeId BIGINT, IN punchType VARCHAR(20), IN `time` DATETIME, IN laborDay DATETIME,
  IN laborJobTypeId BIGINT, IN laborRoleId INT, IN payRate DECIMAL(19,4), IN source VARCHAR(50), IN userID BIGINT, IN utcNow DATETIME)
BEGIN
  -- the employee's shift still open at the punch: clocked in at or before it, not clocked out
  DECLARE openShift BIGINT;
  SET openShift = (SELECT MAX(s.AttendShiftID) FROM AttendShift s
    WHERE s.EntityID = entityId AND s.EmployeeID = employeeId AND s.EndTime IS NULL AND s.StartTime <= `time`);
  CASE punchType
    WHEN 'ClockIn' THEN
      INSERT INTO AttendShift (EntityID, EmployeeID, JobID, RoleID, LabourDay, StartTime, PayStartTime, PayRate, Active, Source, Updated, UpdatedBy)
      VALUES (entityId, employeeId, IFNULL(laborJobTypeId, 0), laborRoleId, laborDay, `time`, `time`, IFNULL(payRate, 0), 1, source, utcNow, userID);
    WHEN 'ClockOut' THEN
      UPDATE AttendShift SET EndTime = `time`, PayEndTime = `time`, Updated = utcNow, UpdatedBy = userID WHERE AttendShiftID = openShift;
    WHEN 'BreakStart' THEN
      INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakStartTime, BreakPayStartTime, Source)
      SELECT openShift, employeeId, `time`, `time`, source FROM DUAL WHERE openShift IS NOT NULL;
    WHEN 'BreakEnd' THEN
      UPDATE AttendShiftBreak SET BreakEndTime = `time`, BreakPayEndTime = `time`
      WHERE AttendShiftID = openShift AND BreakEndTime IS NULL AND BreakStartTime <= `time`;
  END CASE;
END//
DELIMITER ;
