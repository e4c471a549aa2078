CREATE TABLE IF NOT EXISTS ActionItemInstance (
  ActionItemInstanceID INT AUTO_INCREMENT PRIMARY KEY,
  ActionItemID INT NOT NULL,
  EntityID BIGINT,
  ActionItemDate DATETIME NOT NULL,
  OriginalDate DATETIME,
  Status SMALLINT NOT NULL DEFAULT 0,
  ConnectedStatus SMALLINT NOT NULL DEFAULT 0,
  Title VARCHAR(200),
  Description VARCHAR(1000),
  Notes VARCHAR(1000),
  IsDerived BOOLEAN NOT NULL DEFAULT 0,
  DerivedItemOffset INT NOT NULL DEFAULT 0,
  TransactionSupplyOrderID BIGINT,
  TransactionSalesOrderID BIGINT,
  Flags INT NOT NULL DEFAULT 0
);
