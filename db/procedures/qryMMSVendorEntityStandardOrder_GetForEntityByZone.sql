CREATE PROCEDURE qryMMSVendorEntityStandardOrder_GetForEntityByZone(IN vendorEntityStandardOrderID BIGINT, IN entityID BIGINT)
-- The store's standard order of the same vendor and number as the one given; 0 when the store has none.
SELECT COALESCE((SELECT e.VendorEntityStandardOrderID FROM VendorEntityStandardOrder s
  JOIN VendorEntityStandardOrder e ON e.VendorID = s.VendorID AND e.StandardOrder = s.StandardOrder AND e.EntityID = entityID
  WHERE s.VendorEntityStandardOrderID = vendorEntityStandardOrderID ORDER BY e.VendorEntityStandardOrderID LIMIT 1), 0) AS VendorEntityStandardOrderID;
