CREATE PROCEDURE qryRENVATECImportMapSourceSystem_SelectAll()
SELECT s.ImportMapSourceID, s.SourceSystemName FROM ImportMapSourceSystem s ORDER BY s.SourceSystemName, s.ImportMapSourceID;
