CREATE TABLE IF NOT EXISTS CheckedListInstance (
  CheckedListInstanceID INT AUTO_INCREMENT PRIMARY KEY,
  ActionItemInstanceID BIGINT,
  EntityID BIGINT,
  Title VARCHAR(200),
  Description VARCHAR(1000),
  IsComplete BOOLEAN NOT NULL DEFAULT 0,
  UserID BIGINT,
  CompletionDate DATETIME,
  Notes VARCHAR(1000),
  ReportLinkName VARCHAR(200)
);
