CREATE TABLE IF NOT EXISTS TransactionTrackingData (
  TransactionTrackingDataID INT AUTO_INCREMENT PRIMARY KEY,
  EntityID INT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  Type VARCHAR(50) NOT NULL,
  Amount DECIMAL(19,4),
  Comments TEXT,
  UNIQUE KEY (EntityID, TransactionDate, Type)
);
