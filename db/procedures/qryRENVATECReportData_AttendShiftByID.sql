CREATE PROCEDURE qryRENVATECReportData_AttendShiftByID(IN shiftID BIGINT)
  SELECT s.EndTime FROM AttendShift s WHERE s.AttendShiftID = shiftID;
