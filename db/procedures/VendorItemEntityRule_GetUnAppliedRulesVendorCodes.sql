CREATE PROCEDURE VendorItemEntityRule_GetUnAppliedRulesVendorCodes()
SELECT DISTINCT v.VendorCode FROM VendorItemEntityRule r JOIN Vendor v ON v.VendorID = r.VendorID WHERE r.ApplyDate IS NULL ORDER BY v.VendorCode;
