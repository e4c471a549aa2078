CREATE TABLE IF NOT EXISTS TransactionSalesOrder (
  TransactionSalesOrderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  iTransaction_num INT,
  sStatus VARCHAR(20),
  iEntry_dt DATETIME NOT NULL
);
