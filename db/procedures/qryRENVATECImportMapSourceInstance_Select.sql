CREATE PROCEDURE qryRENVATECImportMapSourceInstance_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT i.ImportMapSourceID, i.ImportEntityID, i.EntityID FROM ImportMapSourceInstance i WHERE i.ImportMapSourceID = importMapSourceID AND i.ImportEntityID = importEntityID ORDER BY i.EntityID;
