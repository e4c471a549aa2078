CREATE TABLE AuditOrdering (
  AuditOrderingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AuditID BIGINT NOT NULL,
  OrderNumber VARCHAR(50),
  OrderDetailID BIGINT,
  AuditDetails TEXT,
  AuditField VARCHAR(100),
  OldValue VARCHAR(500),
  NewValue VARCHAR(500)
);
