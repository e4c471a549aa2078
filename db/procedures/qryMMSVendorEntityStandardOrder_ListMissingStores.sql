CREATE PROCEDURE qryMMSVendorEntityStandardOrder_ListMissingStores(IN vendorEntityStandardOrderID BIGINT, IN zoneID INT)
-- The names of the zone's stores that have no standard order of the same vendor and number as the one given.
SELECT en.Entity FROM VendorEntityStandardOrder s JOIN EntityZone z ON z.ZoneID = zoneID JOIN Entity en ON en.EntityID = z.EntityID
WHERE s.VendorEntityStandardOrderID = vendorEntityStandardOrderID
  AND NOT EXISTS (SELECT 1 FROM VendorEntityStandardOrder e WHERE e.VendorID = s.VendorID AND e.StandardOrder = s.StandardOrder AND e.EntityID = z.EntityID)
ORDER BY en.Entity;
