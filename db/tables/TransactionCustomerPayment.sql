CREATE TABLE IF NOT EXISTS TransactionCustomerPayment (
  TransactionCustomerPaymentID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionDate DATETIME,
  TotalAmount DECIMAL(19,4),
  CustomerInformationID BIGINT,
  EntityID BIGINT,
  RegisterNumber INT,
  ClerkIDName VARCHAR(200)
);
