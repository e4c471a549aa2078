CREATE PROCEDURE qryRENVATECImportMapSourceEntity_Update(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceStoreNumber VARCHAR(50), IN entityID BIGINT)
UPDATE ImportMapSourceEntity m SET m.EntityID = entityID WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceStoreNumber = sourceStoreNumber;
