CREATE TABLE IF NOT EXISTS ShiftApproval (
  ShiftApprovalID BIGINT AUTO_INCREMENT PRIMARY KEY,
  StartTime DATETIME,
  EndTime DATETIME,
  JobID BIGINT,
  Status INT,
  Authorised BOOLEAN,
  AuthorisedByUserID BIGINT,
  EntityID BIGINT,
  UserID BIGINT
);
