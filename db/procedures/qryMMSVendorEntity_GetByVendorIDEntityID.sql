CREATE PROCEDURE qryMMSVendorEntity_GetByVendorIDEntityID(IN vendorId BIGINT, IN entityId BIGINT)
SELECT ve.* FROM VendorEntity ve WHERE ve.VendorID = vendorId AND ve.EntityID = entityId;
