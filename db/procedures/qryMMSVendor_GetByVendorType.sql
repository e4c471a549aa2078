CREATE PROCEDURE qryMMSVendor_GetByVendorType(IN type VARCHAR(50))
SELECT v.* FROM Vendor v WHERE v.VendorType = type ORDER BY v.VendorName, v.VendorID;
