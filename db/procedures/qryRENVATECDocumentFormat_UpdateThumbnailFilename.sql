CREATE PROCEDURE qryRENVATECDocumentFormat_UpdateThumbnailFilename(IN documentFormatID BIGINT, IN thumbnailFilename VARCHAR(260))
UPDATE DocumentFormat f SET f.ThumbnailFilename = thumbnailFilename WHERE f.DocumentFormatID = documentFormatID;
