CREATE TABLE AuditLog (
  AuditLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditDateTime DATETIME NOT NULL,
  AuditType VARCHAR(100),
  Title VARCHAR(200),
  AuditNote TEXT,
  AuditQuantity DOUBLE,
  AuditValue DOUBLE,
  UserName VARCHAR(256),
  FullName VARCHAR(200),
  Entity VARCHAR(100),
  AuditDetails TEXT,
  LinkID BIGINT,
  IsAdjustment BOOLEAN NOT NULL DEFAULT FALSE
);
