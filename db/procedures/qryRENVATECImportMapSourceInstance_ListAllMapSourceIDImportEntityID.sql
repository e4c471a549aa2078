CREATE PROCEDURE qryRENVATECImportMapSourceInstance_ListAllMapSourceIDImportEntityID()
SELECT i.ImportMapSourceID, i.ImportEntityID, i.EntityID FROM ImportMapSourceInstance i ORDER BY i.ImportMapSourceID, i.ImportEntityID, i.EntityID;
