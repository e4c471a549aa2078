CREATE PROCEDURE qryRENVATECImportMapSourceItemGroup_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceItemGroupID VARCHAR(50), IN itemGroupID BIGINT)
INSERT INTO ImportMapSourceItemGroup (ImportMapSourceID, ImportEntityID, SourceItemGroupID, ItemGroupID) VALUES (importMapSourceID, importEntityID, sourceItemGroupID, itemGroupID);
