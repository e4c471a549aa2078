CREATE PROCEDURE qryRENVATECImportMapSourceSalesItem_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceSalesItemID, m.SalesItemID FROM ImportMapSourceSalesItem m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceSalesItemID;
