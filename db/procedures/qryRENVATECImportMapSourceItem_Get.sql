CREATE PROCEDURE qryRENVATECImportMapSourceItem_Get(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceItemID, m.ItemID FROM ImportMapSourceItem m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceItemID;
