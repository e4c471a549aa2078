CREATE TABLE EntityFloat (
  EntityID BIGINT PRIMARY KEY,
  StoreChangeFund DECIMAL(19,4),
  DefaultStoreFloat DECIMAL(19,4),
  DefaultRegisterFloat DECIMAL(19,4),
  TargetStoreFloat DECIMAL(19,4)
);
