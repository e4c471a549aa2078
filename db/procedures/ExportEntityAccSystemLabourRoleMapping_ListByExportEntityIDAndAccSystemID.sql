CREATE PROCEDURE ExportEntityAccSystemLabourRoleMapping_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemLabourRoleMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.RoleID;
