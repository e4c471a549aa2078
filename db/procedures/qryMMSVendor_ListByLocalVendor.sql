CREATE PROCEDURE qryMMSVendor_ListByLocalVendor(IN localVendor BOOLEAN)
SELECT v.* FROM Vendor v WHERE v.LocalVendor = localVendor ORDER BY v.VendorName, v.VendorID;
