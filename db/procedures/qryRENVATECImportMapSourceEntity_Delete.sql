CREATE PROCEDURE qryRENVATECImportMapSourceEntity_Delete(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceStoreNumber VARCHAR(50))
DELETE m FROM ImportMapSourceEntity m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceStoreNumber = sourceStoreNumber;
