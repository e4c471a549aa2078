CREATE TABLE IF NOT EXISTS Audit (
  AuditID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditDateTime DATETIME,
  AuditCategoryID SMALLINT,
  AuditEventID SMALLINT,
  AuditTitle VARCHAR(255),
  AuditDetails TEXT,
  UserName VARCHAR(100),
  FullName VARCHAR(100),
  UserEntityID INT,
  UserEntity VARCHAR(100),
  EventEntityID INT,
  EventEntity VARCHAR(100),
  EventEntityLocalDateTime DATETIME,
  SourceIP VARCHAR(50),
  HasChildren BOOLEAN NOT NULL DEFAULT 0
);
