DELIMITER //
CREATE PROCEDURE qryMMSVendorEntityStandardOrder_Insert(IN entityID BIGINT, IN vendorID BIGINT, IN standardOrder INT, IN orderClassID BIGINT)
BEGIN
  INSERT INTO VendorEntityStandardOrder (EntityID, VendorID, StandardOrder, OrderClassID) VALUES (entityID, vendorID, standardOrder, orderClassID);
  SELECT CAST(LAST_INSERT_ID() AS DECIMAL(18,0)) AS VendorEntityStandardOrderID;
END//
DELIMITER ;
