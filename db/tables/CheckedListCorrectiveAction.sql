CREATE TABLE IF NOT EXISTS CheckedListCorrectiveAction (
  CheckedListCorrectiveActionID INT AUTO_INCREMENT PRIMARY KEY,
  CheckedListID INT NOT NULL,
  Title VARCHAR(200),
  Question VARCHAR(1000),
  Help VARCHAR(1000),
  AnswerType VARCHAR(50),
  AllowedValues VARCHAR(1000),
  IsOptional BOOLEAN NOT NULL DEFAULT 0,
  CanAssignUser BOOLEAN NOT NULL DEFAULT 0
);
