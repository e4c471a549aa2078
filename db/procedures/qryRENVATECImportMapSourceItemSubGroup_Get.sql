CREATE PROCEDURE qryRENVATECImportMapSourceItemSubGroup_Get(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceItemSubGroupID, m.ItemSubGroupID FROM ImportMapSourceItemSubGroup m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceItemSubGroupID;
