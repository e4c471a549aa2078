CREATE PROCEDURE InsertAuditExport(IN auditID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN currentDay DATETIME, IN xsltManagerId BIGINT, IN status BOOLEAN)
INSERT INTO AuditExport (AuditID, StartDate, EndDate, CurrentDay, XSLTManagerId, Status) VALUES (auditID, startDate, endDate, currentDay, xsltManagerId, status);
