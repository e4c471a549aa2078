CREATE PROCEDURE qryRENVATECImportMapSourceEmployees_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceEmployeeCode, m.UserID FROM ImportMapSourceEmployees m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceEmployeeCode;
