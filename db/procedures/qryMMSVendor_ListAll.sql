CREATE PROCEDURE qryMMSVendor_ListAll()
SELECT v.* FROM Vendor v ORDER BY v.VendorName, v.VendorID;
