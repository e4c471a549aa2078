CREATE PROCEDURE EntitySalesItemUpdate_Insert(IN entityId BIGINT, IN salesItemId BIGINT, IN applyDate DATETIME, IN updateStatus TINYINT UNSIGNED, IN updateType TINYINT UNSIGNED,
  IN salesUnitPrice DECIMAL(19,4), IN salesUnitPrice2 DECIMAL(19,4), IN salesUnitPrice3 DECIMAL(19,4))
  INSERT INTO EntitySalesItemUpdate (EntityID, SalesItemID, ApplyDate, UpdateStatus, UpdateType, SalesUnitPrice, SalesUnitPrice2, SalesUnitPrice3)
  VALUES (entityId, salesItemId, applyDate, updateStatus, updateType, salesUnitPrice, salesUnitPrice2, salesUnitPrice3);
