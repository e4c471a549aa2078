CREATE PROCEDURE qryRENVATECDocumentFormat_UpdateFilename(IN documentFormatID BIGINT, IN filename VARCHAR(260))
UPDATE DocumentFormat f SET f.SystemFileName = filename WHERE f.DocumentFormatID = documentFormatID;
