CREATE TABLE IF NOT EXISTS LeaveApproval (
  LeaveApprovalID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  UserID BIGINT,
  StartDate DATETIME,
  EndDate DATETIME,
  LeaveType VARCHAR(255),
  Reason VARCHAR(255),
  Status VARCHAR(255),
  Authorised VARCHAR(255),
  AuthorisedByUserID BIGINT,
  LabourLeaveID BIGINT
);
