CREATE PROCEDURE qryMMSVendor_GetByVendorNumber(IN vendorCode VARCHAR(50))
SELECT v.* FROM Vendor v WHERE v.VendorNumber = vendorCode ORDER BY v.VendorID;
