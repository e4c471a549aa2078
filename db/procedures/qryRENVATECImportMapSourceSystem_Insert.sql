CREATE PROCEDURE qryRENVATECImportMapSourceSystem_Insert(IN sourceSystemName VARCHAR(100), IN importMapSourceID BIGINT)
INSERT INTO ImportMapSourceSystem (ImportMapSourceID, SourceSystemName) VALUES (importMapSourceID, sourceSystemName);
