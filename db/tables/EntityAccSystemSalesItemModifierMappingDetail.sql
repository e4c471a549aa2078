CREATE TABLE IF NOT EXISTS EntityAccSystemSalesItemModifierMappingDetail (
  EntityAccSystemSalesItemModifierMappingID BIGINT NOT NULL,
  ModifierSalesItemID BIGINT NOT NULL,
  PRIMARY KEY (EntityAccSystemSalesItemModifierMappingID, ModifierSalesItemID)
);
