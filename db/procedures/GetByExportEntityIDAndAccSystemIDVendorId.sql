CREATE PROCEDURE GetByExportEntityIDAndAccSystemIDVendorId(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN vendorID BIGINT)
SELECT m.* FROM EntityAccSystemVendorMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.VendorID = vendorID;
