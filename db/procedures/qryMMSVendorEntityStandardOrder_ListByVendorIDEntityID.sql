CREATE PROCEDURE qryMMSVendorEntityStandardOrder_ListByVendorIDEntityID(IN vendorID BIGINT, IN entityID BIGINT)
SELECT s.VendorEntityStandardOrderID, s.EntityID, s.VendorID, s.StandardOrder, s.OrderClassID FROM VendorEntityStandardOrder s WHERE s.VendorID = vendorID AND s.EntityID = entityID ORDER BY s.StandardOrder, s.VendorEntityStandardOrderID;
