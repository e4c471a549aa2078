CREATE PROCEDURE qryMMSVendor_ListVendorByEntityId(IN entityID BIGINT, IN getLocalVendor TINYINT UNSIGNED)
-- The vendors serving the store; getLocalVendor 2: local vendors only
SELECT v.* FROM Vendor v WHERE EXISTS (SELECT 1 FROM VendorEntity ve WHERE ve.VendorID = v.VendorID AND ve.EntityID = entityID) AND (getLocalVendor <> 2 OR v.LocalVendor)
ORDER BY v.VendorName, v.VendorID;
