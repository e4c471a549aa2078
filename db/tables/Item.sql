CREATE TABLE IF NOT EXISTS Item (
  ItemID BIGINT PRIMARY KEY,
  ItemCode VARCHAR(50),
  Description VARCHAR(255),
  InventoryUnit VARCHAR(20),
  ItemClassID BIGINT,
  ItemGroupID BIGINT,
  ItemSubGroupID BIGINT,
  ItemType VARCHAR(20),
  StocktakeUnit1 VARCHAR(20),
  StocktakeUnit2 VARCHAR(20),
  StocktakeUnit4 VARCHAR(20)
);
