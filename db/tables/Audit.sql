CREATE TABLE IF NOT EXISTS Audit (
  AuditID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditDateTime DATETIME NOT NULL,
  AuditCategoryID SMALLINT NOT NULL,
  AuditEventID SMALLINT NOT NULL,
  AuditTitle VARCHAR(200),
  AuditDetails TEXT,
  UserName VARCHAR(100),
  FullName VARCHAR(200),
  UserEntityID INT,
  UserEntity VARCHAR(100),
  EventEntityID INT,
  EventEntity VARCHAR(100),
  EventEntityLocalDateTime DATETIME,
  SourceIP VARCHAR(50),
  HasChildren BOOLEAN NOT NULL DEFAULT FALSE
);
