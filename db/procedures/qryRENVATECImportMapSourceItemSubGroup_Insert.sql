CREATE PROCEDURE qryRENVATECImportMapSourceItemSubGroup_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceItemSubGroupID VARCHAR(50), IN itemSubGroupID BIGINT)
INSERT INTO ImportMapSourceItemSubGroup (ImportMapSourceID, ImportEntityID, SourceItemSubGroupID, ItemSubGroupID) VALUES (importMapSourceID, importEntityID, sourceItemSubGroupID, itemSubGroupID);
