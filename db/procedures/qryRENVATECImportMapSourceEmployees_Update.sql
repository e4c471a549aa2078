CREATE PROCEDURE qryRENVATECImportMapSourceEmployees_Update(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceEmployeeCode VARCHAR(50), IN userID BIGINT)
UPDATE ImportMapSourceEmployees m SET m.UserID = userID WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceEmployeeCode = sourceEmployeeCode;
