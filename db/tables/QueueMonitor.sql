CREATE TABLE IF NOT EXISTS QueueMonitor (
  MachineName VARCHAR(100) NOT NULL,
  QueueName VARCHAR(300) NOT NULL,
  Timeout INT NOT NULL DEFAULT 100,
  CounterName VARCHAR(200),
  LogEnabled BOOLEAN NOT NULL DEFAULT FALSE,
  StatusMsg TEXT,
  StatusTime DATETIME,
  PRIMARY KEY (MachineName, QueueName)
);
