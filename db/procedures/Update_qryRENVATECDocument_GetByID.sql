CREATE PROCEDURE Update_qryRENVATECDocument_GetByID(IN documentID BIGINT, IN Title VARCHAR(200), IN Language VARCHAR(20), IN LibraryGroupID BIGINT, IN OwnerID BIGINT, IN Version INT, IN LinkDocumentID BIGINT)
UPDATE Document d SET d.Title = Title, d.Language = Language, d.LibraryGroupID = LibraryGroupID, d.OwnerID = OwnerID, d.Version = Version, d.LinkDocumentID = LinkDocumentID
WHERE d.DocumentID = documentID;
