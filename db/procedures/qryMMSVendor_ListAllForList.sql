CREATE PROCEDURE qryMMSVendor_ListAllForList()
SELECT v.VendorID, v.VendorName FROM Vendor v ORDER BY v.VendorName, v.VendorID;
