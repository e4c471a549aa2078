CREATE PROCEDURE qryMMSVendorEntityStandardOrder_Update(IN vendorEntityStandardOrderID BIGINT, IN standardOrder INT, IN orderClassID BIGINT)
UPDATE VendorEntityStandardOrder s SET s.StandardOrder = standardOrder, s.OrderClassID = orderClassID WHERE s.VendorEntityStandardOrderID = vendorEntityStandardOrderID;
