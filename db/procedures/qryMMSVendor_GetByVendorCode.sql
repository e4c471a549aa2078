CREATE PROCEDURE qryMMSVendor_GetByVendorCode(IN vendorCode VARCHAR(50))
SELECT v.* FROM Vendor v WHERE v.VendorCode = vendorCode;
