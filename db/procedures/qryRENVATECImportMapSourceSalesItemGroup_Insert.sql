CREATE PROCEDURE qryRENVATECImportMapSourceSalesItemGroup_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceSalesItemGroupID VARCHAR(50), IN salesItemGroupID BIGINT)
INSERT INTO ImportMapSourceSalesItemGroup (ImportMapSourceID, ImportEntityID, SourceGroupID, SalesItemGroupID) VALUES (importMapSourceID, importEntityID, sourceSalesItemGroupID, salesItemGroupID);
