CREATE TABLE IF NOT EXISTS AttendShiftLog (
  AttendShiftLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AttendShiftID BIGINT NOT NULL,
  NewStartTime DATETIME,
  NewEndTime DATETIME,
  OldStartTime DATETIME,
  OldEndTime DATETIME,
  NewPayStartTime DATETIME,
  NewPayEndTime DATETIME,
  OldPayStartTime DATETIME,
  OldPayEndTime DATETIME,
  NewJobID VARCHAR(20),
  OldJobID VARCHAR(20),
  NewAuthorised VARCHAR(10),
  OldAuthorised VARCHAR(10),
  Username VARCHAR(256),
  Logged DATETIME,
  Action INT NOT NULL
);
