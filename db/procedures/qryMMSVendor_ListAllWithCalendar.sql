CREATE PROCEDURE qryMMSVendor_ListAllWithCalendar()
-- The vendors with an active order schedule
SELECT v.* FROM Vendor v WHERE EXISTS (SELECT 1 FROM ActionItem a WHERE a.VendorID = v.VendorID AND a.IsActive) ORDER BY v.VendorName, v.VendorID;
