CREATE PROCEDURE qryRENVATECDocumentFormat_ListByDocumentID(IN documentID BIGINT)
SELECT f.DocumentFormatID, f.DocumentID, f.DocumentFormat, f.UserFileName, f.SystemFileName, f.ThumbnailFilename, f.DocType, f.Filesize FROM DocumentFormat f WHERE f.DocumentID = documentID ORDER BY f.DocumentFormatID;
