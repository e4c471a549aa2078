CREATE PROCEDURE qryRENVATECImportMapSourceItemGroup_Get(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceItemGroupID, m.ItemGroupID FROM ImportMapSourceItemGroup m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceItemGroupID;
