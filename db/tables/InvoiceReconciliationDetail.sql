CREATE TABLE IF NOT EXISTS InvoiceReconciliationDetail (
  InvoiceReconciliationDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  InvoiceReconciliationID BIGINT NOT NULL,
  Quantity DECIMAL(18,4) NOT NULL DEFAULT 0,
  UnitPrice DECIMAL(19,4) NOT NULL DEFAULT 0,
  ProductID BIGINT,
  ItemID BIGINT,
  VendorItemCode VARCHAR(50),
  TaxTypeCode VARCHAR(20),
  TaxAmount DECIMAL(19,4) NOT NULL DEFAULT 0,
  TaxRate DECIMAL(9,4) NOT NULL DEFAULT 0,
  Description VARCHAR(255)
);
