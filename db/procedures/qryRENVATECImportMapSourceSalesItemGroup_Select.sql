CREATE PROCEDURE qryRENVATECImportMapSourceSalesItemGroup_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceGroupID, m.SalesItemGroupID FROM ImportMapSourceSalesItemGroup m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceGroupID;
