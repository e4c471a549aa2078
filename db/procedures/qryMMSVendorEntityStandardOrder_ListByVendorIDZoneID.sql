CREATE PROCEDURE qryMMSVendorEntityStandardOrder_ListByVendorIDZoneID(IN vendorID BIGINT, IN zoneID INT)
SELECT s.VendorEntityStandardOrderID, s.EntityID, s.VendorID, s.StandardOrder, s.OrderClassID FROM VendorEntityStandardOrder s JOIN EntityZone z ON z.EntityID = s.EntityID AND z.ZoneID = zoneID
WHERE s.VendorID = vendorID ORDER BY s.EntityID, s.StandardOrder, s.VendorEntityStandardOrderID;
