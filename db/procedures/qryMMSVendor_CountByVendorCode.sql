CREATE PROCEDURE qryMMSVendor_CountByVendorCode(IN internalVendorCode VARCHAR(50))
SELECT CAST(COUNT(*) AS SIGNED INT) FROM Vendor v WHERE v.VendorCode = internalVendorCode;
