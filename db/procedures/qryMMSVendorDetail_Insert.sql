CREATE PROCEDURE qryMMSVendorDetail_Insert(IN vendorID BIGINT, IN globalCustomerID INT, IN globalDepartmentID INT, IN inUse INT, IN active BOOLEAN)
INSERT INTO VendorDetail (VendorID, GlobalCustomerID, GlobalDepartmentID, InUse, Active) VALUES (vendorID, globalCustomerID, globalDepartmentID, inUse, active);
