DELIMITER //
CREATE PROCEDURE qryMMSEnterpriseOrder_InsertOrUpdate(IN orderId INT, IN vendorId BIGINT, IN itemIds TEXT, IN entityIds TEXT, IN orderReference VARCHAR(100), IN isSubmitted BOOLEAN, IN isCancelled BOOLEAN)
BEGIN
  DECLARE newId INT DEFAULT orderId;
  DECLARE entities TEXT DEFAULT entityIds;
  DECLARE items TEXT;
  DECLARE entityValue BIGINT;
  DECLARE itemValue BIGINT;
  IF newId = 0 THEN
    INSERT INTO EnterpriseOrder (VendorID, OrderReference, IsSubmitted, IsCancelled, CreatedDate) VALUES (vendorId, orderReference, isSubmitted, isCancelled, NOW());
    SET newId = LAST_INSERT_ID();
  ELSE
    UPDATE EnterpriseOrder e SET e.VendorID = vendorId, e.OrderReference = orderReference, e.IsSubmitted = isSubmitted, e.IsCancelled = isCancelled WHERE e.EnterpriseOrderID = newId;
  END IF;
  WHILE COALESCE(entities, '') <> '' DO
    SET entityValue = SUBSTRING_INDEX(entities, ',', 1);
    SET entities = IF(LOCATE(',', entities) > 0, SUBSTRING(entities, LOCATE(',', entities) + 1), '');
    SET items = itemIds;
    WHILE COALESCE(items, '') <> '' DO
      SET itemValue = SUBSTRING_INDEX(items, ',', 1);
      SET items = IF(LOCATE(',', items) > 0, SUBSTRING(items, LOCATE(',', items) + 1), '');
      INSERT INTO EnterpriseOrderDetail (EnterpriseOrderID, EntityID, ItemID) SELECT newId, entityValue, itemValue FROM DUAL
      WHERE NOT EXISTS (SELECT 1 FROM EnterpriseOrderDetail d WHERE d.EnterpriseOrderID = newId AND d.EntityID = entityValue AND d.ItemID = itemValue);
    END WHILE;
  END WHILE;
  SELECT newId;
END//
DELIMITER ;
