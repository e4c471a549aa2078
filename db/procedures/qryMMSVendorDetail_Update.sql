CREATE PROCEDURE qryMMSVendorDetail_Update(IN vendorDetailID BIGINT, IN vendorID BIGINT, IN globalCustomerID INT, IN globalDepartmentID INT, IN inUse INT, IN active BOOLEAN)
UPDATE VendorDetail d SET d.VendorID = vendorID, d.GlobalCustomerID = globalCustomerID, d.GlobalDepartmentID = globalDepartmentID, d.InUse = inUse, d.Active = active
WHERE d.VendorDetailID = vendorDetailID;
