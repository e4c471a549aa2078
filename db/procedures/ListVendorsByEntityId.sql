CREATE PROCEDURE ListVendorsByEntityId(IN entityId BIGINT)
SELECT v.* FROM Vendor v JOIN VendorEntity ve ON ve.VendorID = v.VendorID WHERE ve.EntityID = entityId ORDER BY v.VendorName, v.VendorID;
