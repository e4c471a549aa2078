CREATE TABLE IF NOT EXISTS CFAOnAccountSale (
  CFAOnAccountSaleID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionID VARCHAR(50),
  CustomerID VARCHAR(50),
  CustomerName VARCHAR(200),
  CashierName VARCHAR(200),
  Shift VARCHAR(50),
  BusinessDate DATETIME,
  InvoiceNumber VARCHAR(50),
  SaleAmount DECIMAL(19,4),
  SalesTax DECIMAL(19,4),
  Allocated VARCHAR(50),
  Uncollectible VARCHAR(50),
  OutsideSaleType VARCHAR(50),
  TaxExemptSaleType VARCHAR(50)
);
