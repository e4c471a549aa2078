-- Vendors with an exclusion that has ended since it was last applied.
CREATE PROCEDURE VendorItemEntityRule_GetExpiredExludedRulesVendorCodes()
SELECT DISTINCT v.VendorCode FROM VendorItemEntityRule r JOIN Vendor v ON v.VendorID = r.VendorID
WHERE r.Excluded AND r.EndDate < NOW() AND (r.ApplyDate IS NULL OR r.ApplyDate <= r.EndDate) ORDER BY v.VendorCode;
