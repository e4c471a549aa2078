CREATE PROCEDURE qryMMSVendor_GetOnceOff()
SELECT v.VendorID FROM Vendor v WHERE v.OnceOff ORDER BY v.VendorID LIMIT 1;
