CREATE PROCEDURE qryMMSVendor_GetByVendorID(IN id BIGINT)
SELECT v.* FROM Vendor v WHERE v.VendorID = id;
