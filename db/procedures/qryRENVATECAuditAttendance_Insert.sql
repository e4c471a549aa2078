DROP PROCEDURE IF EXISTS qryRENVATECAuditAttendance_Insert;
CREATE PROCEDURE qryRENVATECAuditAttendance_Insert(IN auditID BIGINT, IN auditDetails VARCHAR(500), IN auditField VARCHAR(200), IN oldValue VARCHAR(200), IN newValue VARCHAR(200),
  IN auditAttendanceID BIGINT)
-- a detail row of the audit; a new ID unless one is given
INSERT INTO AuditAttendance (AuditAttendanceID, AuditID, AuditDetails, AuditField, OldValue, NewValue)
VALUES (NULLIF(auditAttendanceID, 0), auditID, auditDetails, auditField, oldValue, newValue);
