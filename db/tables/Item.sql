CREATE TABLE IF NOT EXISTS Item (
  ItemID BIGINT PRIMARY KEY,
  ItemCode VARCHAR(50),
  Description VARCHAR(255),
  InventoryUnit VARCHAR(20),
  ItemClassID BIGINT,
  ItemGroupID BIGINT,
  ItemSubGroupID BIGINT
);
