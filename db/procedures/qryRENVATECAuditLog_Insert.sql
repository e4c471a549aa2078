CREATE PROCEDURE qryRENVATECAuditLog_Insert(IN auditDateTime DATETIME, IN auditType VARCHAR(100), IN title VARCHAR(200), IN auditNote TEXT, IN auditQuantity DOUBLE, IN auditValue DOUBLE, IN userName VARCHAR(256), IN fullName VARCHAR(200), IN entity VARCHAR(100), IN auditDetails TEXT)
INSERT INTO AuditLog (AuditDateTime, AuditType, Title, AuditNote, AuditQuantity, AuditValue, UserName, FullName, Entity, AuditDetails, IsAdjustment)
VALUES (auditDateTime, auditType, title, auditNote, auditQuantity, auditValue, userName, fullName, entity, auditDetails, FALSE);
