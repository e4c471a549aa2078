CREATE PROCEDURE ExportEntityAccSystemOwnershipMapping_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemOwnershipMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.EntityOwnershipID;
