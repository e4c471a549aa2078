CREATE PROCEDURE qryRENVATECAuditLog_ListByLinkID(IN linkID BIGINT)
SELECT l.AuditLogID, l.AuditDateTime, l.AuditType, l.Title, l.AuditNote, l.AuditQuantity, l.AuditValue, l.UserName, l.FullName, l.Entity, l.LinkID FROM AuditLog l WHERE l.LinkID = linkID ORDER BY l.AuditDateTime, l.AuditLogID;
