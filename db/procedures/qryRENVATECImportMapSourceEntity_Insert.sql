CREATE PROCEDURE qryRENVATECImportMapSourceEntity_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceStoreNumber VARCHAR(50), IN entityID BIGINT)
INSERT INTO ImportMapSourceEntity (ImportMapSourceID, ImportEntityID, SourceStoreNumber, EntityID) VALUES (importMapSourceID, importEntityID, sourceStoreNumber, entityID);
