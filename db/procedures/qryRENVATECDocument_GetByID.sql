CREATE PROCEDURE qryRENVATECDocument_GetByID(IN documentID BIGINT)
SELECT d.DocumentID, d.Title, d.Language, d.LibraryGroupID, d.OwnerID, d.Version, d.LinkDocumentID, d.Created FROM Document d WHERE d.DocumentID = documentID;
