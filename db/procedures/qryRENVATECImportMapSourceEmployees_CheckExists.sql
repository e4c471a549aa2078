CREATE PROCEDURE qryRENVATECImportMapSourceEmployees_CheckExists(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceEmployeeCode VARCHAR(50))
SELECT EXISTS (SELECT 1 FROM ImportMapSourceEmployees m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceEmployeeCode = sourceEmployeeCode);
