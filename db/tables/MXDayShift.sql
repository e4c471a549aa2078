CREATE TABLE MXDayShift (
  MXDayShiftID BIGINT AUTO_INCREMENT PRIMARY KEY,
  MXDayID BIGINT NOT NULL,
  ShiftType INT,
  ShiftNumber INT,
  ShiftOpen DATETIME,
  ShiftClose DATETIME,
  Title VARCHAR(100),
  Description VARCHAR(500),
  ExportComplete BOOLEAN NOT NULL DEFAULT FALSE,
  AccountsExportComplete BOOLEAN NOT NULL DEFAULT FALSE,
  Source VARCHAR(50),
  AuthorisedBy VARCHAR(100),
  RegisterID BIGINT,
  ClerkID BIGINT,
  ClerkName VARCHAR(100)
);
