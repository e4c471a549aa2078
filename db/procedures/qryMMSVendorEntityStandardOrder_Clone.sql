DELIMITER //
CREATE PROCEDURE qryMMSVendorEntityStandardOrder_Clone(IN vendorEntityStandardOrderId BIGINT, IN toEntityId BIGINT, OUT newStandardOrderId BIGINT)
BEGIN
  -- The standard order is copied to the store with those of its lines whose item the store buys from the vendor.
  INSERT INTO VendorEntityStandardOrder (EntityID, VendorID, StandardOrder, OrderClassID)
  SELECT toEntityId, s.VendorID, s.StandardOrder, s.OrderClassID FROM VendorEntityStandardOrder s WHERE s.VendorEntityStandardOrderID = vendorEntityStandardOrderId;
  IF ROW_COUNT() > 0 THEN
    SET newStandardOrderId = LAST_INSERT_ID();
    INSERT INTO VendorEntityStandardOrderDetail (VendorEntityStandardOrderID, VendorID, EntityID, ItemID, VendorEntityItemID, StandardOrderQty, SortOrder)
    SELECT newStandardOrderId, d.VendorID, toEntityId, d.ItemID, vei.VendorEntityItemID, d.StandardOrderQty, d.SortOrder
    FROM VendorEntityStandardOrderDetail d JOIN VendorEntityItem vei ON vei.VendorID = d.VendorID AND vei.EntityID = toEntityId AND vei.ItemID = d.ItemID
    WHERE d.VendorEntityStandardOrderID = vendorEntityStandardOrderId ORDER BY d.SortOrder, d.VendorEntityStandardOrderDetailID;
  END IF;
END//
DELIMITER ;
