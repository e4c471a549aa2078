CREATE PROCEDURE VendorItemZoneRule_GetUnAppliedRulesVendorCodes()
SELECT DISTINCT v.VendorCode FROM VendorItemZoneRule r JOIN Vendor v ON v.VendorID = r.VendorID WHERE r.ApplyDate IS NULL ORDER BY v.VendorCode;
