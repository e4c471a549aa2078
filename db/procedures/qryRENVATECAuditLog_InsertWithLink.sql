CREATE PROCEDURE qryRENVATECAuditLog_InsertWithLink(IN auditDateTime DATETIME, IN auditType VARCHAR(100), IN title VARCHAR(200), IN auditNote TEXT, IN auditQuantity DOUBLE, IN auditValue DOUBLE, IN userName VARCHAR(100), IN fullName VARCHAR(200), IN entity VARCHAR(100), IN linkID BIGINT)
INSERT INTO AuditLog (AuditDateTime, AuditType, Title, AuditNote, AuditQuantity, AuditValue, UserName, FullName, Entity, LinkID, IsAdjustment)
VALUES (auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, userName, fullName, entity, linkID, FALSE);
