CREATE PROCEDURE qryRENVATECImportMapSourceItem_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceItemID VARCHAR(50), IN itemID BIGINT)
INSERT INTO ImportMapSourceItem (ImportMapSourceID, ImportEntityID, SourceItemID, ItemID) VALUES (importMapSourceID, importEntityID, sourceItemID, itemID);
