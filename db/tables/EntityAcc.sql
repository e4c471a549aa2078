CREATE TABLE IF NOT EXISTS EntityAcc (
  EntityAccID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  SalesACC VARCHAR(50),
  AccountsReceivableACC VARCHAR(50),
  PurchasesACC VARCHAR(50),
  GSTPayableACC VARCHAR(50),
  AccountsPayableACC VARCHAR(50),
  TaxClass VARCHAR(50),
  TaxFreeClass VARCHAR(50),
  SalesAccClass VARCHAR(50),
  AccountsReceivableAccClass VARCHAR(50),
  PurchasesAccClass VARCHAR(50),
  GSTPayableAccClass VARCHAR(50),
  AccountsPayableAccClass VARCHAR(50),
  SalesTaxClass VARCHAR(50)
);
