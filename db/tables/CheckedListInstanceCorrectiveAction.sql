CREATE TABLE IF NOT EXISTS CheckedListInstanceCorrectiveAction (
  CheckedListInstanceCorrectiveActionID INT AUTO_INCREMENT PRIMARY KEY,
  CheckedListInstanceID INT NOT NULL,
  Title VARCHAR(200),
  Question VARCHAR(1000),
  Help VARCHAR(1000),
  AnswerType VARCHAR(50),
  AllowedValues VARCHAR(1000),
  IsComplete BOOLEAN NOT NULL DEFAULT 0,
  IsOptional BOOLEAN NOT NULL DEFAULT 0,
  CompletionDate DATETIME,
  TextAnswer VARCHAR(1000),
  CanAssignUser BOOLEAN NOT NULL DEFAULT 0,
  AssignedTaskUserID BIGINT
);
