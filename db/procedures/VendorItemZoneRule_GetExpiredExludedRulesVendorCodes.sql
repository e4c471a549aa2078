-- Vendors with an exclusion that has ended since it was last applied.
CREATE PROCEDURE VendorItemZoneRule_GetExpiredExludedRulesVendorCodes()
SELECT DISTINCT v.VendorCode FROM VendorItemZoneRule r JOIN Vendor v ON v.VendorID = r.VendorID
WHERE r.Excluded AND r.EndDate < NOW() AND (r.ApplyDate IS NULL OR r.ApplyDate <= r.EndDate) ORDER BY v.VendorCode;
