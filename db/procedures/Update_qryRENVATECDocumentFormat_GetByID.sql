CREATE PROCEDURE Update_qryRENVATECDocumentFormat_GetByID(IN documentFormatID BIGINT, IN DocumentFormat VARCHAR(50), IN UserFileName VARCHAR(260), IN SystemFileName VARCHAR(260), IN ThumbnailFilename VARCHAR(260), IN DocType VARCHAR(50), IN Filesize VARCHAR(50))
UPDATE DocumentFormat f SET f.DocumentFormat = DocumentFormat, f.UserFileName = UserFileName, f.SystemFileName = SystemFileName, f.ThumbnailFilename = ThumbnailFilename, f.DocType = DocType, f.Filesize = Filesize
WHERE f.DocumentFormatID = documentFormatID;
