CREATE PROCEDURE qryRENVATECDocumentFormat_GetByID(IN id BIGINT)
SELECT f.DocumentFormatID, f.DocumentID, f.DocumentFormat, f.UserFileName, f.SystemFileName, f.ThumbnailFilename, f.DocType, f.Filesize FROM DocumentFormat f WHERE f.DocumentFormatID = id;
