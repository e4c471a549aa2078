CREATE PROCEDURE qryMMSVendorDetail_ListByVendorDetailID(IN vendorDetailID BIGINT)
SELECT d.VendorDetailID, d.VendorID, d.GlobalCustomerID, d.GlobalDepartmentID, d.InUse, d.Active FROM VendorDetail d WHERE d.VendorDetailID = vendorDetailID;
