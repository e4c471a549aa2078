CREATE PROCEDURE qryRENVATECImportMapSourceInstance_Delete(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
DELETE i FROM ImportMapSourceInstance i WHERE i.ImportMapSourceID = importMapSourceID AND i.ImportEntityID = importEntityID;
