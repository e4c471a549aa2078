-- a worked shift is an AttendShift row (WorkedShift inherits AttendShift, read from it); its end
CREATE PROCEDURE qryRENVATECReportData_WorkedShiftByID(IN shiftID BIGINT)
  SELECT w.EndTime FROM AttendShift w WHERE w.AttendShiftID = shiftID;
