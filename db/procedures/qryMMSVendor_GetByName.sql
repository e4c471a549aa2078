CREATE PROCEDURE qryMMSVendor_GetByName(IN vendorName VARCHAR(100))
SELECT v.* FROM Vendor v WHERE v.VendorName = vendorName ORDER BY v.VendorID;
