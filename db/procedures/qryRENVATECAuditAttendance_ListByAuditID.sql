CREATE PROCEDURE qryRENVATECAuditAttendance_ListByAuditID(IN auditID BIGINT)
SELECT a.AuditAttendanceID, a.AuditID, a.AuditDetails, a.AuditField, a.OldValue, a.NewValue FROM AuditAttendance a WHERE a.AuditID = auditID ORDER BY a.AuditAttendanceID;
