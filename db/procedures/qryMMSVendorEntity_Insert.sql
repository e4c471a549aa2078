CREATE PROCEDURE qryMMSVendorEntity_Insert(IN vendorId BIGINT, IN entityId BIGINT, IN status INT)
INSERT INTO VendorEntity (VendorID, EntityID, Status) SELECT vendorId, entityId, status FROM DUAL
WHERE NOT EXISTS (SELECT 1 FROM VendorEntity ve WHERE ve.VendorID = vendorId AND ve.EntityID = entityId);
