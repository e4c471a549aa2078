CREATE TABLE AuditAttendance (
  AuditAttendanceID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditID BIGINT NOT NULL,
  AuditDetails VARCHAR(500),
  AuditField VARCHAR(200),
  OldValue VARCHAR(500),
  NewValue VARCHAR(500)
);
