CREATE TABLE IF NOT EXISTS TaskXSLTExport (
  TaskXSLTExportID BIGINT PRIMARY KEY,
  TaskName VARCHAR(100) NOT NULL,
  ServerDirectory VARCHAR(500) NOT NULL,
  TargetDirectory VARCHAR(500),
  EventID SMALLINT,
  QueueNumber INT NOT NULL DEFAULT 1,
  DelaySeconds INT NOT NULL DEFAULT 0,
  RetriesCount INT NOT NULL DEFAULT 0,
  RetryIntervalSeconds INT NOT NULL DEFAULT 60
);
-- The POS price update tasks (PriceUpdaterBreeze, PriceUpdaterNAXML name them by TaskName).
INSERT INTO TaskXSLTExport (TaskXSLTExportID, TaskName, ServerDirectory, TargetDirectory) VALUES
  (170000, 'Breeze Pricing Updates', 'PriceUpdates\\Breeze', 'C:\\Breeze\\Import'),
  (170001, 'NAXML Pricing Update MTC', 'PriceUpdates\\NAXML', 'C:\\NAXML\\Inbound'),
  (170002, 'NAXML Pricing Update ITT', 'PriceUpdates\\NAXML', 'C:\\NAXML\\Inbound');
