CREATE PROCEDURE qryRENVATECApplication_Insert(IN applicationId BIGINT, IN created DATETIME)
INSERT INTO Application (ApplicationId, Created) VALUES (applicationId, created);
