CREATE PROCEDURE qryRENVATECImportMapSourceSystem_CheckExists(IN sourceSystemName VARCHAR(100))
SELECT EXISTS (SELECT 1 FROM ImportMapSourceSystem s WHERE s.SourceSystemName = sourceSystemName);
