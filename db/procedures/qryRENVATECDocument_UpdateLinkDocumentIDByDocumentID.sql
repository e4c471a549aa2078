CREATE PROCEDURE qryRENVATECDocument_UpdateLinkDocumentIDByDocumentID(IN documentID BIGINT, IN linkDocumentID BIGINT)
UPDATE Document d SET d.LinkDocumentID = linkDocumentID WHERE d.DocumentID = documentID;
