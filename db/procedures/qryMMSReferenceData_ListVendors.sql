CREATE PROCEDURE qryMMSReferenceData_ListVendors()
SELECT v.VendorID AS Value, v.VendorName AS Name FROM Vendor v ORDER BY v.VendorName;
