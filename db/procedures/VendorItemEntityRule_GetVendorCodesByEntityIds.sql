CREATE PROCEDURE VendorItemEntityRule_GetVendorCodesByEntityIds(IN entityIdList TEXT)
SELECT DISTINCT v.VendorCode FROM VendorItemEntityRule r JOIN Vendor v ON v.VendorID = r.VendorID WHERE FIND_IN_SET(r.EntityID, entityIdList) ORDER BY v.VendorCode;
