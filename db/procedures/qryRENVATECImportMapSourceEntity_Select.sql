CREATE PROCEDURE qryRENVATECImportMapSourceEntity_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceStoreNumber, m.EntityID FROM ImportMapSourceEntity m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceStoreNumber;
