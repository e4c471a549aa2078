CREATE TABLE AutoNotification (
  AutoNotificationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  NoticeType INT NOT NULL,
  EntityID BIGINT,
  TaskNameID INT,
  VendorID BIGINT,
  EmailAddress VARCHAR(500) NOT NULL,
  Subject VARCHAR(200),
  Body TEXT,
  IsActive BOOLEAN NOT NULL DEFAULT TRUE
);
