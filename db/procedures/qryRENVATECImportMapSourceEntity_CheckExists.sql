CREATE PROCEDURE qryRENVATECImportMapSourceEntity_CheckExists(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceStoreNumber VARCHAR(50))
SELECT EXISTS (SELECT 1 FROM ImportMapSourceEntity m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceStoreNumber = sourceStoreNumber);
