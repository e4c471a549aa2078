CREATE TABLE IF NOT EXISTS FulfillmentSettings (
  FulfillmentSettingsID INT AUTO_INCREMENT PRIMARY KEY,
  IncludePick BOOLEAN NOT NULL DEFAULT 0,
  IncludePack BOOLEAN NOT NULL DEFAULT 0,
  OrderQuickFilterList VARCHAR(500)
);
INSERT INTO FulfillmentSettings (FulfillmentSettingsID, IncludePick, IncludePack, OrderQuickFilterList) VALUES (1, 0, 0, '');
