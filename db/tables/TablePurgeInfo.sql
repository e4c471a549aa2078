CREATE TABLE TablePurgeInfo (
  TablePurgeInfoID INT AUTO_INCREMENT PRIMARY KEY,
  TableName VARCHAR(128) NOT NULL,
  UpdatePartitionScript VARCHAR(128),
  PurgePartitionScript VARCHAR(128),
  IsAnnual BOOLEAN NOT NULL DEFAULT 1
);
