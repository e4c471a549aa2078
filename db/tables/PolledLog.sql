CREATE TABLE IF NOT EXISTS PolledLog (
  PolledLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  FiscalYear VARCHAR(200),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  POSType VARCHAR(200),
  POSID BIGINT,
  PolledFunction VARCHAR(200),
  PolledFileName VARCHAR(200),
  PolledFileNo INT,
  TotalPolledFileNo INT,
  LogMessage TEXT,
  ModuleName VARCHAR(200),
  FunctionName VARCHAR(200),
  POSTransactionDate DATETIME
);
