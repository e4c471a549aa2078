CREATE PROCEDURE qryMMSVendorEntityStandardOrder_ListByID(IN id BIGINT)
SELECT s.VendorEntityStandardOrderID, s.EntityID, s.VendorID, s.StandardOrder, s.OrderClassID FROM VendorEntityStandardOrder s WHERE s.VendorEntityStandardOrderID = id;
