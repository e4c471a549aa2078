CREATE TABLE IF NOT EXISTS TransactionSalesOrderDetail (
  TransactionSalesOrderDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSalesOrderID BIGINT NOT NULL,
  EntityID BIGINT,
  VendorID BIGINT NOT NULL,
  VendorEntityItemID BIGINT,
  ItemID BIGINT NOT NULL,
  sDescription VARCHAR(200),
  fOrdered_qty DECIMAL(18,4) NOT NULL DEFAULT 0,
  mUnitPrice_amt DECIMAL(19,4) NOT NULL DEFAULT 0,
  sSellUnit_cd VARCHAR(20),
  sIVUnit_cd VARCHAR(20),
  fConversionRate DECIMAL(18,6) NOT NULL DEFAULT 1,
  iTaxableFlag BOOLEAN NOT NULL DEFAULT 0
);
