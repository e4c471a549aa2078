DELIMITER //
CREATE PROCEDURE InsertVendorEntityStandardOrderDetail(IN strEntityIDs TEXT, IN vendorId BIGINT, IN itemId BIGINT, IN vendorCode VARCHAR(50))
BEGIN
  -- The item, under the vendor's code, joins the end of each listed store's standard orders of the vendor that lack it; the count of lines added.
  INSERT INTO VendorEntityStandardOrderDetail (VendorEntityStandardOrderID, VendorID, EntityID, ItemID, VendorEntityItemID, StandardOrderQty, SortOrder)
  SELECT s.VendorEntityStandardOrderID, s.VendorID, s.EntityID, itemId, vei.VendorEntityItemID, 0,
    COALESCE((SELECT MAX(x.SortOrder) FROM VendorEntityStandardOrderDetail x WHERE x.VendorEntityStandardOrderID = s.VendorEntityStandardOrderID), 0) + 1
  FROM VendorEntityStandardOrder s JOIN VendorEntityItem vei ON vei.VendorID = s.VendorID AND vei.EntityID = s.EntityID AND vei.ItemID = itemId AND vei.VendorCode = vendorCode
  WHERE s.VendorID = vendorId AND FIND_IN_SET(s.EntityID, REPLACE(strEntityIDs, ' ', '')) > 0
    AND NOT EXISTS (SELECT 1 FROM VendorEntityStandardOrderDetail x WHERE x.VendorEntityStandardOrderID = s.VendorEntityStandardOrderID AND x.ItemID = itemId);
  SELECT ROW_COUNT() AS LinesAdded;
END//
DELIMITER ;
