CREATE TABLE IF NOT EXISTS TransactionSalesOrder (
  TransactionSalesOrderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  iTransaction_num INT,
  sStatus VARCHAR(20),
  iEntry_dt DATETIME NOT NULL,
  EntityID BIGINT,
  VendorID BIGINT,
  VendorName VARCHAR(100),
  BlanketOrderNo VARCHAR(50),
  CustomisationFlag TINYINT UNSIGNED NOT NULL DEFAULT 0,
  OrderClassID INT,
  sYourReference VARCHAR(50),
  CreatedBy VARCHAR(100),
  iRequired_dt DATETIME,
  AppliedCount INT NOT NULL DEFAULT 0
);
