DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_FromPOS_EndShift;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_FromPOS_EndShift(IN posIdName VARCHAR(50), IN entityID BIGINT, IN actualEndTime DATETIME, IN actualEndTime2 DATETIME,
  IN vicinityMinutes DOUBLE, IN shiftInfo TEXT, IN userID BIGINT, IN utcNow DATETIME, IN externalReference VARCHAR(100), OUT affectedShiftId BIGINT)
BEGIN
  -- the POS clerk's open shift at the entity ends; paid to its rostered end when the punch is within vicinityMinutes of it
  DECLARE employee BIGINT;
  SET employee = (SELECT p.EmployeeId FROM EmployeePOSId p WHERE p.POSIdName = posIdName AND p.EntityID = entityID);
  SET affectedShiftId = (SELECT MAX(s.AttendShiftID) FROM AttendShift s WHERE s.EntityID = entityID AND s.EmployeeID = employee
    AND s.StartTime <= actualEndTime AND s.EndTime IS NULL);
  UPDATE AttendShift s SET s.EndTime = actualEndTime,
    s.PayEndTime = IF(ABS(TIMESTAMPDIFF(SECOND, s.RostEndTime, actualEndTime)) <= vicinityMinutes * 60, s.RostEndTime, actualEndTime2),
    s.Info = IFNULL(shiftInfo, s.Info), s.ExternalReference = IFNULL(externalReference, s.ExternalReference), s.Updated = utcNow, s.UpdatedBy = userID
  WHERE s.AttendShiftID = affectedShiftId;
END//
DELIMITER ;
