CREATE PROCEDURE qryRENVATECImportMapSourceEmployees_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceEmployeeCode VARCHAR(50), IN userID BIGINT)
INSERT INTO ImportMapSourceEmployees (ImportMapSourceID, ImportEntityID, SourceEmployeeCode, UserID) VALUES (importMapSourceID, importEntityID, sourceEmployeeCode, userID);
