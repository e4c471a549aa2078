CREATE PROCEDURE qryRENVATECDocumentFormat_UpdateFilesizeByID(IN documentFormatID BIGINT, IN filesize VARCHAR(50))
UPDATE DocumentFormat f SET f.Filesize = filesize WHERE f.DocumentFormatID = documentFormatID;
