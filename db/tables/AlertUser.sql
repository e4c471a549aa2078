CREATE TABLE AlertUser (
  AlertID INT NOT NULL,
  UserID BIGINT NOT NULL,
  AcknowledgedOn DATETIME,
  PRIMARY KEY (AlertID, UserID)
);
