CREATE PROCEDURE ListAuditExportByAuditId(IN auditId BIGINT)
SELECT e.StartDate, e.EndDate, e.CurrentDay, e.XSLTManagerId, e.Status FROM AuditExport e WHERE e.AuditID = auditId ORDER BY e.AuditExportID;
