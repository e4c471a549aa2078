CREATE PROCEDURE qryRENVATECImportMapSourceInstance_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN entityID BIGINT)
INSERT INTO ImportMapSourceInstance (ImportMapSourceID, ImportEntityID, EntityID) VALUES (importMapSourceID, importEntityID, entityID);
