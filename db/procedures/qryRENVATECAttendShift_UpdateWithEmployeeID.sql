DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_UpdateWithEmployeeID;
CREATE PROCEDURE qryRENVATECAttendShift_UpdateWithEmployeeID(IN attendShiftID BIGINT, IN employeeID BIGINT, IN rostStart DATETIME, IN rostEnd DATETIME,
  IN payStart DATETIME, IN payEnd DATETIME, IN authorised BOOLEAN, IN actualStart DATETIME, IN actualEnd DATETIME, IN calculatePayroll BOOLEAN, IN jobID BIGINT,
  IN editedPunchReasonID BIGINT, IN editedFlag INT, IN userID BIGINT, IN utcNow DATETIME)
UPDATE AttendShift s SET s.EmployeeID = employeeID, s.RostStartTime = rostStart, s.RostEndTime = rostEnd, s.PayStartTime = payStart, s.PayEndTime = payEnd,
  s.Authorised = authorised, s.StartTime = actualStart, s.EndTime = actualEnd, s.CalculatePayroll = calculatePayroll, s.JobID = jobID,
  s.EditedPunchReasonID = editedPunchReasonID, s.Edited = editedFlag, s.Updated = utcNow, s.UpdatedBy = userID
WHERE s.AttendShiftID = attendShiftID;
