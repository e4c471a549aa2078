CREATE PROCEDURE qryRENVATECAuditLog_ListAdjustment(IN entity VARCHAR(100), IN startDate DATETIME, IN enddate DATETIME)
SELECT l.AuditLogID, l.AuditDateTime, l.AuditType, l.Title, l.AuditNote, l.AuditQuantity, l.AuditValue, l.UserName, l.FullName, l.Entity, l.LinkID FROM AuditLog l
WHERE l.IsAdjustment AND l.Entity = entity AND l.AuditDateTime >= startDate AND l.AuditDateTime < enddate + INTERVAL 1 DAY ORDER BY l.AuditDateTime, l.AuditLogID;
