CREATE PROCEDURE qryMMSVendor_ListAllVendorsForList()
-- Every vendor but the system's own once-off vendor.
SELECT v.VendorID, v.VendorName FROM Vendor v WHERE NOT v.OnceOff ORDER BY v.VendorName, v.VendorID;
