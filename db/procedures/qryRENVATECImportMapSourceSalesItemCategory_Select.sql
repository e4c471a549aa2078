CREATE PROCEDURE qryRENVATECImportMapSourceSalesItemCategory_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceCategoryID, m.ItemSalesCategoryID FROM ImportMapSourceSalesItemCategory m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceCategoryID;
