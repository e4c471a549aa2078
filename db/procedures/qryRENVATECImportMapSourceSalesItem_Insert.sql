CREATE PROCEDURE qryRENVATECImportMapSourceSalesItem_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceSalesItemID VARCHAR(50), IN salesItemID BIGINT)
INSERT INTO ImportMapSourceSalesItem (ImportMapSourceID, ImportEntityID, SourceSalesItemID, SalesItemID) VALUES (importMapSourceID, importEntityID, sourceSalesItemID, salesItemID);
