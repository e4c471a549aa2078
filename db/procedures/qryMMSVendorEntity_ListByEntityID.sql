CREATE PROCEDURE qryMMSVendorEntity_ListByEntityID(IN entityId BIGINT)
SELECT ve.*, v.VendorName FROM VendorEntity ve JOIN Vendor v ON v.VendorID = ve.VendorID WHERE ve.EntityID = entityId ORDER BY v.VendorName;
