CREATE TABLE IF NOT EXISTS PollPOS (
  PollPOSID BIGINT PRIMARY KEY,
  Title VARCHAR(100),
  DayShiftProcessing BOOLEAN NOT NULL DEFAULT FALSE,
  FilePathName VARCHAR(500),
  RegisterType VARCHAR(50)
);
-- The poll POS of each register type (PollPos.Settings.RegisterType's values).
INSERT INTO PollPOS (PollPOSID, Title) VALUES (2, 'Breeze'), (3, 'NAXML');
