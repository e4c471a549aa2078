CREATE TABLE IF NOT EXISTS WorkFlowTasksStatus (
  WorkFlowStatusID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TaskID BIGINT NOT NULL,
  InstanceID BIGINT NOT NULL,
  StatusID INT NOT NULL DEFAULT 0,
  Override VARCHAR(50),
  OverrideReason VARCHAR(255),
  OverrideUserID BIGINT,
  UserID BIGINT,
  ActionDate DATETIME,
  StartTime DATETIME,
  EndTime DATETIME,
  WorkFlowStatusParentID BIGINT,
  ConfirmComplete BOOLEAN NOT NULL DEFAULT 0,
  ActionItemID BIGINT
);
