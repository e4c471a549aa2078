-- the attendance audit entries (category 1, AttendanceMgmt) of the range
CREATE PROCEDURE qryRENVATECReportData_TimeAttendanceAudit(IN startDate DATETIME, IN endDate DATETIME)
  SELECT a.AuditID, a.AuditDateTime, a.AuditEventID, a.AuditTitle, a.AuditDetails, a.UserName, a.FullName, a.EventEntityID, a.EventEntity
  FROM Audit a WHERE a.AuditCategoryID = 1 AND a.AuditDateTime BETWEEN startDate AND endDate ORDER BY a.AuditDateTime, a.AuditID;
