CREATE PROCEDURE qryMMSVendor_ListVendorByUserId(IN userID BIGINT, IN getLocalVendor TINYINT UNSIGNED)
-- The vendors serving any store of the user; getLocalVendor 2: local vendors only
SELECT v.* FROM Vendor v WHERE EXISTS (SELECT 1 FROM VendorEntity ve JOIN EntityUser u ON u.EntityID = ve.EntityID WHERE ve.VendorID = v.VendorID AND u.UserID = userID)
  AND (getLocalVendor <> 2 OR v.LocalVendor)
ORDER BY v.VendorName, v.VendorID;
