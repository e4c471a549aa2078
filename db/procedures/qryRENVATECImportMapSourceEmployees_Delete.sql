CREATE PROCEDURE qryRENVATECImportMapSourceEmployees_Delete(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceEmployeeCode VARCHAR(50))
DELETE m FROM ImportMapSourceEmployees m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceEmployeeCode = sourceEmployeeCode;
