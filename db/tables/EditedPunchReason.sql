CREATE TABLE EditedPunchReason (
  EditedPunchReasonID BIGINT PRIMARY KEY,
  EditedPunchReason VARCHAR(100) NOT NULL
);
