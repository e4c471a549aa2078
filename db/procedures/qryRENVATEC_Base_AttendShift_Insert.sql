DROP PROCEDURE IF EXISTS qryRENVATEC_Base_AttendShift_Insert;
CREATE PROCEDURE qryRENVATEC_Base_AttendShift_Insert(IN employeeID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN active BOOLEAN, IN source VARCHAR(50), IN sourceID BIGINT,
  IN rostStartTime DATETIME, IN rostEndTime DATETIME, IN payStartTime DATETIME, IN payEndTime DATETIME, IN authorised BOOLEAN, IN jobID BIGINT, IN payRate DECIMAL(19,4),
  IN entityID BIGINT, IN isSalesRelated BOOLEAN, IN salary BOOLEAN, IN lastConfirmed DATETIME, IN updated DATETIME, IN logged DATETIME, IN info TEXT,
  IN calculatePayroll BOOLEAN, IN userID BIGINT, IN utcNow DATETIME, IN attendShiftID BIGINT)
INSERT INTO AttendShift (EmployeeID, StartTime, EndTime, Active, Source, SourceID, RostStartTime, RostEndTime, PayStartTime, PayEndTime, Authorised, JobID, PayRate,
  EntityID, IsSalesRelated, Salary, LastConfirmed, Updated, Logged, Info, CalculatePayroll, UpdatedBy)
VALUES (employeeID, startTime, endTime, active, source, sourceID, rostStartTime, rostEndTime, payStartTime, payEndTime, authorised, jobID, payRate,
  entityID, isSalesRelated, salary, lastConfirmed, utcNow, IFNULL(logged, utcNow), info, calculatePayroll, userID);
