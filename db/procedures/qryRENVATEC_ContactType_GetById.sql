CREATE PROCEDURE qryRENVATEC_ContactType_GetById(IN contactTypeID INT)
SELECT t.ContactTypeID, t.Description FROM ContactType t WHERE t.ContactTypeID = contactTypeID;
