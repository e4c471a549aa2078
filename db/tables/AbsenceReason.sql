CREATE TABLE AbsenceReason (
  AbsenceReasonID BIGINT PRIMARY KEY,
  AbsenceReason VARCHAR(100) NOT NULL
);
