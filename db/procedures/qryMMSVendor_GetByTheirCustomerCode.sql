CREATE PROCEDURE qryMMSVendor_GetByTheirCustomerCode(IN theirCustomerCode VARCHAR(50))
SELECT v.* FROM Vendor v WHERE v.TheirCustomerCode = theirCustomerCode ORDER BY v.VendorID;
