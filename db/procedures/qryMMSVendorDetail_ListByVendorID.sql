CREATE PROCEDURE qryMMSVendorDetail_ListByVendorID(IN vendorID BIGINT)
SELECT d.VendorDetailID, d.VendorID, d.GlobalCustomerID, d.GlobalDepartmentID, d.InUse, d.Active FROM VendorDetail d WHERE d.VendorID = vendorID ORDER BY d.Active DESC, d.VendorDetailID;
