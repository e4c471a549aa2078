CREATE PROCEDURE qryRENVATEC_ContactType_Insert(IN description VARCHAR(100), IN contactTypeID INT)
INSERT INTO ContactType (ContactTypeID, Description) VALUES (NULLIF(contactTypeID, 0), description);
